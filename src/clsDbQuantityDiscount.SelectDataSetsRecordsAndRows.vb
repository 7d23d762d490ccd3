' Reads rows of the QuantityDiscount table through SqlClient. Every method selects the same fixed
' column list and differs only in its filter, its sort and the shape of its result. The data-set
' methods open, use and close their own connection from Settings.RmsConnectionString and return a
' filled clsDsQuantityDiscount. The data-row methods run on a connection the caller passes in and
' keeps, and they return only the first matching row or Nothing. Filters come either from one
' integer ID or from the caller's SqlParameter objects, whose names without the leading @ also
' serve as column names; each method rethrows ThreadAbortException unchanged and wraps any other
' failure in an ApplicationException that keeps the original as its inner exception.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbQuantityDiscount

#Region "Retrieve Data"
  ''' <summary>
  ''' Returns every row whose columns match all the given parameters and sorts the result by
  ''' strOrderBy. String values are compared with LIKE, so the caller can put SQL wildcards in the
  ''' value. With no parameters the WHERE clause is left out and the whole table comes back sorted.
  ''' The ORDER BY text is checked against a pattern because column names cannot be passed as
  ''' SqlParameter values.
  ''' </summary>
  Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDsQuantityDiscount
    Try
      'Build WHERE condition.
      Dim arrField As New List(Of String)
      'Build SQL SELECT statement.
      Dim strSQL As String = _
       "SELECT " & _
       "[Description], " & _
       "[HQID], " & _
       "[ID], " & _
       "[DiscountOddItems], " & _
       "[Quantity1], " & _
       "[Price1], " & _
       "[Price1A], " & _
       "[Price1B], " & _
       "[Price1C], " & _
       "[Quantity2], " & _
       "[Price2], " & _
       "[Price2A], " & _
       "[Price2B], " & _
       "[Price2C], " & _
       "[Quantity3], " & _
       "[Price3], " & _
       "[Price3A], " & _
       "[Price3B], " & _
       "[Price3C], " & _
       "[Quantity4], " & _
       "[Price4], " & _
       "[Price4A], " & _
       "[Price4B], " & _
       "[Price4C], " & _
       "[DBTimeStamp], " & _
       "[Type], " & _
       "[PercentOffPrice1], " & _
       "[PercentOffPrice1A], " & _
       "[PercentOffPrice1B], " & _
       "[PercentOffPrice1C], " & _
       "[PercentOffPrice2], " & _
       "[PercentOffPrice2A], " & _
       "[PercentOffPrice2B], " & _
       "[PercentOffPrice2C], " & _
       "[PercentOffPrice3], " & _
       "[PercentOffPrice3A], " & _
       "[PercentOffPrice3B], " & _
       "[PercentOffPrice3C], " & _
       "[PercentOffPrice4], " & _
       "[PercentOffPrice4A], " & _
       "[PercentOffPrice4B], " & _
       "[PercentOffPrice4C] " & _
       "FROM [QuantityDiscount]"

      'Add WHERE condition (choose = or LIKE).
      For Each spParam As SqlParameter In aspParams
        ' Each parameter name is also used to build the column reference, so it must start with @
        ' to work both as a T-SQL parameter and as a column name once stripped. This throw happens
        ' inside the Try, so it reaches the caller wrapped in the outer ApplicationException.
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If

        ' Trim("@") strips @ from both ends of the name. A parameter "@Description" with value
        ' "%case%" yields "[Description] LIKE @Description", while "@ID" holding the Integer 7
        ' yields "[ID] = @ID". A value of Nothing or DBNull is not a String, so it takes the =
        ' branch.
        If TypeOf spParam.Value Is String Then
          ' Use LIKE if parameter is a string.
          arrField.Add("[" & spParam.ParameterName.Trim("@") & "] LIKE " & spParam.ParameterName)
        Else
          ' Use = if parameter is not a string.
          arrField.Add("[" & spParam.ParameterName.Trim("@") & "] = " & spParam.ParameterName)
        End If
      Next

      'Add WHERE condition to SQL string.
      If arrField.Count > 0 Then
        ' Conditions are joined with AND, so a row must satisfy every parameter. With two
        ' parameters the clause reads " WHERE [Description] LIKE @Description AND [Type] = @Type".
        strSQL &= " WHERE " & Join(arrField.ToArray, " AND ")
      End If

      'Only accept column names with an optional sort direction.
      If strOrderBy Is Nothing OrElse Not Regex.IsMatch(strOrderBy, "^\s*\[?\w+\]?(\s+(ASC|DESC))?(\s*,\s*\[?\w+\]?(\s+(ASC|DESC))?)*\s*\z", RegexOptions.IgnoreCase) Then
        ' The pattern accepts one or more comma-separated column names, each optionally in
        ' brackets and optionally followed by ASC or DESC in any letter case, for example
        ' "[Description] DESC, ID". Nothing, an empty or blank string, or text with other
        ' punctuation such as a semicolon or parenthesis fails the check. The check runs after the
        ' WHERE clause is built, so a bad parameter name is reported before a bad sort.
        Throw New ApplicationException("Invalid sort order: " & strOrderBy)
      End If

      ' The checked text is appended as it stands, after any WHERE clause, because ORDER BY must
      ' be the last clause of the statement.
      strSQL &= " ORDER BY " & strOrderBy

      'Fill data set.
      Using scConnection As New SqlConnection(Settings.RmsConnectionString)
        ' The connection is opened here. The nested Using blocks dispose the adapter, the command
        ' and the connection in reverse order, even when Fill throws.
        scConnection.Open()

        Using scCommand As New SqlCommand(strSQL, scConnection)
          ' Limits the query to 15 seconds, half the SqlCommand default of 30. A timeout surfaces
          ' as a SqlException and is wrapped in the Catch below.
          scCommand.CommandTimeout = 15
          ' The caller's own SqlParameter objects join this command's collection, and a
          ' SqlParameter can belong to only one collection. Each call therefore needs fresh
          ' parameter instances, not ones already added to another command.
          scCommand.Parameters.AddRange(aspParams)

          Using sdaAdapter As New SqlDataAdapter(scCommand)
            Dim dsDataSet As New clsDsQuantityDiscount
            ' Fill loads the rows into the table named QuantityDiscount. It uses the table of that
            ' name when clsDsQuantityDiscount defines one and adds a new table otherwise. When no
            ' rows match, the table is left empty and no error is raised.
            sdaAdapter.Fill(dsDataSet, "QuantityDiscount")

            ' The result is assigned inside the Using blocks. Disposing the adapter and command
            ' afterwards leaves the filled data set intact for the caller.
            GetDataSetLikeSort = dsDataSet
          End Using 'sdaAdapter
        End Using 'scCommand

        ' Closes the connection explicitly before the Using disposes it; disposal would close it
        ' as well.
        scConnection.Close()
      End Using 'scConnection
    Catch ex As Threading.ThreadAbortException
      ' ThreadAbortException is rethrown unchanged so that an aborting thread is not reported as a
      ' data error. The next Catch wraps everything else.
      Throw
    Catch ex As Exception
      ' The wrapper puts the table name and the inner message into its text and keeps ex as
      ' InnerException, so the SqlException details stay reachable.
      Throw New ApplicationException("clsDbQuantityDiscount.GetDataSet: Error retrieving data from table ""QuantityDiscount"": " & _
       ex.Message, ex)
    End Try
  End Function 'GetDataSetLikeSort

  ''' <summary>
  ''' Loads the row, if any, whose ID equals intID into a new data set. An ID with no row returns a
  ''' data set whose table is empty, not Nothing.
  ''' </summary>
  Friend Shared Function GetDataSet(ByVal intID As Integer) As clsDsQuantityDiscount
    Try
      ' Build SQL SELECT statement.
      Dim strSQL As String = _
       "SELECT " & _
       "[Description], " & _
       "[HQID], " & _
       "[ID], " & _
       "[DiscountOddItems], " & _
       "[Quantity1], " & _
       "[Price1], " & _
       "[Price1A], " & _
       "[Price1B], " & _
       "[Price1C], " & _
       "[Quantity2], " & _
       "[Price2], " & _
       "[Price2A], " & _
       "[Price2B], " & _
       "[Price2C], " & _
       "[Quantity3], " & _
       "[Price3], " & _
       "[Price3A], " & _
       "[Price3B], " & _
       "[Price3C], " & _
       "[Quantity4], " & _
       "[Price4], " & _
       "[Price4A], " & _
       "[Price4B], " & _
       "[Price4C], " & _
       "[DBTimeStamp], " & _
       "[Type], " & _
       "[PercentOffPrice1], " & _
       "[PercentOffPrice1A], " & _
       "[PercentOffPrice1B], " & _
       "[PercentOffPrice1C], " & _
       "[PercentOffPrice2], " & _
       "[PercentOffPrice2A], " & _
       "[PercentOffPrice2B], " & _
       "[PercentOffPrice2C], " & _
       "[PercentOffPrice3], " & _
       "[PercentOffPrice3A], " & _
       "[PercentOffPrice3B], " & _
       "[PercentOffPrice3C], " & _
       "[PercentOffPrice4], " & _
       "[PercentOffPrice4A], " & _
       "[PercentOffPrice4B], " & _
       "[PercentOffPrice4C] " & _
       "FROM [QuantityDiscount] " & _
       "WHERE [ID] = @ID"

      'Fill data set.
      Using scConnection As New SqlConnection(Settings.RmsConnectionString)
        scConnection.Open()

        Using scCommand As New SqlCommand(strSQL, scConnection)
          scCommand.CommandTimeout = 15
          ' AddWithValue infers SqlDbType.Int from the Integer argument, so the comparison runs
          ' against an int parameter without any string conversion.
          scCommand.Parameters.AddWithValue("@ID", intID)

          Using sdaAdapter As New SqlDataAdapter(scCommand)
            Dim dsDataSet As New clsDsQuantityDiscount
            sdaAdapter.Fill(dsDataSet, "QuantityDiscount")

            GetDataSet = dsDataSet
          End Using 'sdaAdapter
        End Using 'scCommand

        scConnection.Close()
      End Using 'scConnection
    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbQuantityDiscount.GetDataSet: Error retrieving data from table ""QuantityDiscount"": " & _
       ex.Message, ex)
    End Try
  End Function 'GetDataSet

  ''' <summary>
  ''' Runs the same ID lookup as GetDataSet and appends a sort chosen by the caller. Because the
  ''' filter fixes [ID], the sort matters only when more than one row shares that ID.
  ''' </summary>
  Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDsQuantityDiscount
    Try
      'Only accept column names with an optional sort direction.
      If strOrderBy Is Nothing OrElse Not Regex.IsMatch(strOrderBy, "^\s*\[?\w+\]?(\s+(ASC|DESC))?(\s*,\s*\[?\w+\]?(\s+(ASC|DESC))?)*\s*\z", RegexOptions.IgnoreCase) Then
        ' The check runs before the SQL string is built, because strOrderBy is joined into the
        ' statement text and cannot travel as a parameter. The same pattern as in
        ' GetDataSetLikeSort applies, so "Quantity1 ASC, Price1" passes and "Quantity1 ASC;"
        ' fails.
        Throw New ApplicationException("Invalid sort order: " & strOrderBy)
      End If

      ' Build SQL SELECT statement.
      Dim strSQL As String = _
       "SELECT " & _
       "[Description], " & _
       "[HQID], " & _
       "[ID], " & _
       "[DiscountOddItems], " & _
       "[Quantity1], " & _
       "[Price1], " & _
       "[Price1A], " & _
       "[Price1B], " & _
       "[Price1C], " & _
       "[Quantity2], " & _
       "[Price2], " & _
       "[Price2A], " & _
       "[Price2B], " & _
       "[Price2C], " & _
       "[Quantity3], " & _
       "[Price3], " & _
       "[Price3A], " & _
       "[Price3B], " & _
       "[Price3C], " & _
       "[Quantity4], " & _
       "[Price4], " & _
       "[Price4A], " & _
       "[Price4B], " & _
       "[Price4C], " & _
       "[DBTimeStamp], " & _
       "[Type], " & _
       "[PercentOffPrice1], " & _
       "[PercentOffPrice1A], " & _
       "[PercentOffPrice1B], " & _
       "[PercentOffPrice1C], " & _
       "[PercentOffPrice2], " & _
       "[PercentOffPrice2A], " & _
       "[PercentOffPrice2B], " & _
       "[PercentOffPrice2C], " & _
       "[PercentOffPrice3], " & _
       "[PercentOffPrice3A], " & _
       "[PercentOffPrice3B], " & _
       "[PercentOffPrice3C], " & _
       "[PercentOffPrice4], " & _
       "[PercentOffPrice4A], " & _
       "[PercentOffPrice4B], " & _
       "[PercentOffPrice4C] " & _
       "FROM [QuantityDiscount] " & _
       "WHERE [ID] = @ID " & _
       "ORDER BY " & strOrderBy

      'Fill data set.
      Using scConnection As New SqlConnection(Settings.RmsConnectionString)
        scConnection.Open()

        Using scCommand As New SqlCommand(strSQL, scConnection)
          scCommand.CommandTimeout = 15
          ' Only @ID is bound here; the sort text is part of the command text itself.
          scCommand.Parameters.AddWithValue("@ID", intID)

          Using sdaAdapter As New SqlDataAdapter(scCommand)
            Dim dsDataSet As New clsDsQuantityDiscount
            sdaAdapter.Fill(dsDataSet, "QuantityDiscount")

            GetDataSetSort = dsDataSet
          End Using 'sdaAdapter
        End Using 'scCommand

        scConnection.Close()
      End Using 'scConnection
    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbQuantityDiscount.GetDataSet: Error retrieving data from table ""QuantityDiscount"": " & _
       ex.Message, ex)
    End Try
  End Function 'GetDataSetSort

  ''' <summary>
  ''' Builds exactly the same ID query as GetDataSet and differs only in the method name carried in
  ''' its error message.
  ''' </summary>
  Friend Shared Function GetRecord(ByVal intID As Integer) As clsDsQuantityDiscount
    Try
      ' Build SQL SELECT statement.
      Dim strSQL As String = _
       "SELECT " & _
       "[Description], " & _
       "[HQID], " & _
       "[ID], " & _
       "[DiscountOddItems], " & _
       "[Quantity1], " & _
       "[Price1], " & _
       "[Price1A], " & _
       "[Price1B], " & _
       "[Price1C], " & _
       "[Quantity2], " & _
       "[Price2], " & _
       "[Price2A], " & _
       "[Price2B], " & _
       "[Price2C], " & _
       "[Quantity3], " & _
       "[Price3], " & _
       "[Price3A], " & _
       "[Price3B], " & _
       "[Price3C], " & _
       "[Quantity4], " & _
       "[Price4], " & _
       "[Price4A], " & _
       "[Price4B], " & _
       "[Price4C], " & _
       "[DBTimeStamp], " & _
       "[Type], " & _
       "[PercentOffPrice1], " & _
       "[PercentOffPrice1A], " & _
       "[PercentOffPrice1B], " & _
       "[PercentOffPrice1C], " & _
       "[PercentOffPrice2], " & _
       "[PercentOffPrice2A], " & _
       "[PercentOffPrice2B], " & _
       "[PercentOffPrice2C], " & _
       "[PercentOffPrice3], " & _
       "[PercentOffPrice3A], " & _
       "[PercentOffPrice3B], " & _
       "[PercentOffPrice3C], " & _
       "[PercentOffPrice4], " & _
       "[PercentOffPrice4A], " & _
       "[PercentOffPrice4B], " & _
       "[PercentOffPrice4C] " & _
       "FROM [QuantityDiscount] " & _
       "WHERE [ID] = @ID"

      'Fill data set.
      Using scConnection As New SqlConnection(Settings.RmsConnectionString)
        scConnection.Open()

        Using scCommand As New SqlCommand(strSQL, scConnection)
          scCommand.CommandTimeout = 15
          scCommand.Parameters.AddWithValue("@ID", intID)

          Using sdaAdapter As New SqlDataAdapter(scCommand)
            Dim dsDataSet As New clsDsQuantityDiscount
            sdaAdapter.Fill(dsDataSet, "QuantityDiscount")

            GetRecord = dsDataSet
          End Using 'sdaAdapter
        End Using 'scCommand

        scConnection.Close()
      End Using 'scConnection
    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbQuantityDiscount.GetRecord: Error retrieving data from table ""QuantityDiscount"": " & _
       ex.Message, ex)
    End Try
  End Function 'GetRecord

  Friend Shared Function GetRecord(ByVal ParamArray aspParams() As SqlParameter) As clsDsQuantityDiscount
    Try
      'Build WHERE condition.
      Dim arrField As New List(Of String)
      ' Build SQL SELECT statement.
      Dim strSQL As String = _
       "SELECT " & _
       "[Description], " & _
       "[HQID], " & _
       "[ID], " & _
       "[DiscountOddItems], " & _
       "[Quantity1], " & _
       "[Price1], " & _
       "[Price1A], " & _
       "[Price1B], " & _
       "[Price1C], " & _
       "[Quantity2], " & _
       "[Price2], " & _
       "[Price2A], " & _
       "[Price2B], " & _
       "[Price2C], " & _
       "[Quantity3], " & _
       "[Price3], " & _
       "[Price3A], " & _
       "[Price3B], " & _
       "[Price3C], " & _
       "[Quantity4], " & _
       "[Price4], " & _
       "[Price4A], " & _
       "[Price4B], " & _
       "[Price4C], " & _
       "[DBTimeStamp], " & _
       "[Type], " & _
       "[PercentOffPrice1], " & _
       "[PercentOffPrice1A], " & _
       "[PercentOffPrice1B], " & _
       "[PercentOffPrice1C], " & _
       "[PercentOffPrice2], " & _
       "[PercentOffPrice2A], " & _
       "[PercentOffPrice2B], " & _
       "[PercentOffPrice2C], " & _
       "[PercentOffPrice3], " & _
       "[PercentOffPrice3A], " & _
       "[PercentOffPrice3B], " & _
       "[PercentOffPrice3C], " & _
       "[PercentOffPrice4], " & _
       "[PercentOffPrice4A], " & _
       "[PercentOffPrice4B], " & _
       "[PercentOffPrice4C] " & _
       "FROM [QuantityDiscount]"

      'Add WHERE condition.
      For Each spParam As SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If

        ' "@HQID" with value 3 gives "[HQID] = @HQID". A name that is not a column of
        ' QuantityDiscount makes the server reject the statement, and that failure arrives as the
        ' wrapped ApplicationException.
        arrField.Add("[" & spParam.ParameterName.Trim("@") & "] = " & spParam.ParameterName)
      Next

      'Add WHERE condition to SQL statement.
      If arrField.Count > 0 Then
        ' Without parameters the statement has no WHERE clause and every row of the table is
        ' returned.
        strSQL &= " WHERE " & Join(arrField.ToArray, " AND ")
      End If

      'Fill data set.
      Using scConnection As New SqlConnection(Settings.RmsConnectionString)
        scConnection.Open()

        Using scCommand As New SqlCommand(strSQL, scConnection)
          scCommand.CommandTimeout = 15
          ' As in the other parameter methods, these instances now belong to this command's
          ' parameter collection.
          scCommand.Parameters.AddRange(aspParams)

          Using sdaAdapter As New SqlDataAdapter(scCommand)
            Dim dsDataSet As New clsDsQuantityDiscount
            sdaAdapter.Fill(dsDataSet, "QuantityDiscount")

            GetRecord = dsDataSet
          End Using 'sdaAdapter
        End Using 'scCommand

        scConnection.Close()
      End Using 'scConnection
    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbQuantityDiscount.GetRecord: Error retrieving data from table ""QuantityDiscount"": " & _
       ex.Message, ex)
    End Try
  End Function 'GetRecord

  ''' <summary>
  ''' Uses the same filter rules as GetDataSetLikeSort but adds no ORDER BY, so rows come back in
  ''' whatever order the server returns them. String values are matched with LIKE, so "Bulk%" finds
  ''' descriptions that start with Bulk; values of other types are matched with =.
  ''' </summary>
  Friend Shared Function GetRecordLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsQuantityDiscount
    Try
      'Build WHERE condition.
      Dim arrField As New List(Of String)
      'Build SQL SELECT statement.
      Dim strSQL As String = _
       "SELECT " & _
       "[Description], " & _
       "[HQID], " & _
       "[ID], " & _
       "[DiscountOddItems], " & _
       "[Quantity1], " & _
       "[Price1], " & _
       "[Price1A], " & _
       "[Price1B], " & _
       "[Price1C], " & _
       "[Quantity2], " & _
       "[Price2], " & _
       "[Price2A], " & _
       "[Price2B], " & _
       "[Price2C], " & _
       "[Quantity3], " & _
       "[Price3], " & _
       "[Price3A], " & _
       "[Price3B], " & _
       "[Price3C], " & _
       "[Quantity4], " & _
       "[Price4], " & _
       "[Price4A], " & _
       "[Price4B], " & _
       "[Price4C], " & _
       "[DBTimeStamp], " & _
       "[Type], " & _
       "[PercentOffPrice1], " & _
       "[PercentOffPrice1A], " & _
       "[PercentOffPrice1B], " & _
       "[PercentOffPrice1C], " & _
       "[PercentOffPrice2], " & _
       "[PercentOffPrice2A], " & _
       "[PercentOffPrice2B], " & _
       "[PercentOffPrice2C], " & _
       "[PercentOffPrice3], " & _
       "[PercentOffPrice3A], " & _
       "[PercentOffPrice3B], " & _
       "[PercentOffPrice3C], " & _
       "[PercentOffPrice4], " & _
       "[PercentOffPrice4A], " & _
       "[PercentOffPrice4B], " & _
       "[PercentOffPrice4C] " & _
       "FROM [QuantityDiscount]"

      'Add WHERE condition (choose = or LIKE).
      For Each spParam As SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If

        ' The test looks at the runtime type of Value, not at SqlDbType. A number passed as a
        ' string, such as "5", is therefore compared with LIKE.
        If TypeOf spParam.Value Is String Then
          ' Use LIKE if parameter is a string.
          arrField.Add("[" & spParam.ParameterName.Trim("@") & "] LIKE " & spParam.ParameterName)
        Else
          ' Use = if parameter is not a string.
          arrField.Add("[" & spParam.ParameterName.Trim("@") & "] = " & spParam.ParameterName)
        End If
      Next

      'Add WHERE condition to SQL string.
      If arrField.Count > 0 Then
        strSQL &= " WHERE " & Join(arrField.ToArray, " AND ")
      End If

      'Fill data set.
      Using scConnection As New SqlConnection(Settings.RmsConnectionString)
        scConnection.Open()

        Using scCommand As New SqlCommand(strSQL, scConnection)
          scCommand.CommandTimeout = 15
          scCommand.Parameters.AddRange(aspParams)

          Using sdaAdapter As New SqlDataAdapter(scCommand)
            Dim dsDataSet As New clsDsQuantityDiscount
            sdaAdapter.Fill(dsDataSet, "QuantityDiscount")

            GetRecordLike = dsDataSet
          End Using 'sdaAdapter
        End Using 'scCommand

        scConnection.Close()
      End Using 'scConnection
    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbQuantityDiscount.GetRecord: Error retrieving data from table ""QuantityDiscount"": " & _
       ex.Message, ex)
    End Try
  End Function 'GetRecordLike
#End Region

#Region "Retrieve Data Row"
  ''' <summary>
  ''' Returns the first row of the whole QuantityDiscount table, or Nothing when the table is empty.
  ''' Without ORDER BY, SQL does not guarantee which row comes first. The caller owns scConnection
  ''' and this method neither opens nor closes it. SqlDataAdapter.Fill opens a closed connection for
  ''' the fill and closes it again, and leaves an already open one open.
  ''' </summary>
  Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection) As clsDrQuantityDiscount
    ' Starts as Nothing so the function returns Nothing when no row is read. An exception skips
    ' the assignment at the end entirely.
    Dim drQuantityDiscount As clsDrQuantityDiscount = Nothing

    Try
      ' Build SQL SELECT statement.
      Dim strSQL As String = _
       "SELECT " & _
       "[Description], " & _
       "[HQID], " & _
       "[ID], " & _
       "[DiscountOddItems], " & _
       "[Quantity1], " & _
       "[Price1], " & _
       "[Price1A], " & _
       "[Price1B], " & _
       "[Price1C], " & _
       "[Quantity2], " & _
       "[Price2], " & _
       "[Price2A], " & _
       "[Price2B], " & _
       "[Price2C], " & _
       "[Quantity3], " & _
       "[Price3], " & _
       "[Price3A], " & _
       "[Price3B], " & _
       "[Price3C], " & _
       "[Quantity4], " & _
       "[Price4], " & _
       "[Price4A], " & _
       "[Price4B], " & _
       "[Price4C], " & _
       "[DBTimeStamp], " & _
       "[Type], " & _
       "[PercentOffPrice1], " & _
       "[PercentOffPrice1A], " & _
       "[PercentOffPrice1B], " & _
       "[PercentOffPrice1C], " & _
       "[PercentOffPrice2], " & _
       "[PercentOffPrice2A], " & _
       "[PercentOffPrice2B], " & _
       "[PercentOffPrice2C], " & _
       "[PercentOffPrice3], " & _
       "[PercentOffPrice3A], " & _
       "[PercentOffPrice3B], " & _
       "[PercentOffPrice3C], " & _
       "[PercentOffPrice4], " & _
       "[PercentOffPrice4A], " & _
       "[PercentOffPrice4B], " & _
       "[PercentOffPrice4C] " & _
       "FROM [QuantityDiscount]"

      'Fill data set.
      Using scCommand As New SqlCommand(strSQL, scConnection)
        scCommand.CommandTimeout = 15

        Using sdaAdapter As New SqlDataAdapter(scCommand)
          ' The rows go into a local typed clsDtQuantityDiscount, filled directly rather than
          ' through a data set, and only its first row is kept.
          Using dtQuantityDiscount As New clsDtQuantityDiscount
            sdaAdapter.Fill(dtQuantityDiscount)
            ' Fill still transfers every matching row. Only Rows(0) is kept, and the rest are
            ' dropped with the table.
            If dtQuantityDiscount.Rows.Count > 0 Then drQuantityDiscount = dtQuantityDiscount.Rows(0)
          End Using 'dtQuantityDiscount
        End Using 'sdaAdapter
      End Using 'scCommand
    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbQuantityDiscount.GetDataRow: Error retrieving data from table ""QuantityDiscount"": " & _
       ex.Message, ex)
    End Try

    ' Assigned after the Try, so a successful read that finds no rows still returns Nothing.
    GetDataRow = drQuantityDiscount
  End Function 'GetDataRow

  Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDrQuantityDiscount
    Dim drQuantityDiscount As clsDrQuantityDiscount = Nothing

    Try
      'Build WHERE condition.
      Dim arrField As New List(Of String)
      ' Build SQL SELECT statement.
      Dim strSQL As String = _
       "SELECT " & _
       "[Description], " & _
       "[HQID], " & _
       "[ID], " & _
       "[DiscountOddItems], " & _
       "[Quantity1], " & _
       "[Price1], " & _
       "[Price1A], " & _
       "[Price1B], " & _
       "[Price1C], " & _
       "[Quantity2], " & _
       "[Price2], " & _
       "[Price2A], " & _
       "[Price2B], " & _
       "[Price2C], " & _
       "[Quantity3], " & _
       "[Price3], " & _
       "[Price3A], " & _
       "[Price3B], " & _
       "[Price3C], " & _
       "[Quantity4], " & _
       "[Price4], " & _
       "[Price4A], " & _
       "[Price4B], " & _
       "[Price4C], " & _
       "[DBTimeStamp], " & _
       "[Type], " & _
       "[PercentOffPrice1], " & _
       "[PercentOffPrice1A], " & _
       "[PercentOffPrice1B], " & _
       "[PercentOffPrice1C], " & _
       "[PercentOffPrice2], " & _
       "[PercentOffPrice2A], " & _
       "[PercentOffPrice2B], " & _
       "[PercentOffPrice2C], " & _
       "[PercentOffPrice3], " & _
       "[PercentOffPrice3A], " & _
       "[PercentOffPrice3B], " & _
       "[PercentOffPrice3C], " & _
       "[PercentOffPrice4], " & _
       "[PercentOffPrice4A], " & _
       "[PercentOffPrice4B], " & _
       "[PercentOffPrice4C] " & _
       "FROM [QuantityDiscount]"

      'Add WHERE condition.
      For Each spParam As SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If

        ' For example, "@ID" with value 12 becomes "[ID] = @ID". Duplicate names produce duplicate
        ' conditions joined by AND.
        arrField.Add("[" & spParam.ParameterName.Trim("@") & "] = " & spParam.ParameterName)
      Next

      'Add WHERE condition to SQL statement.
      If arrField.Count > 0 Then
        strSQL &= " WHERE " & Join(arrField.ToArray, " AND ")
      End If

      'Fill data set.
      Using scCommand As New SqlCommand(strSQL, scConnection)
        scCommand.CommandTimeout = 15
        ' The placeholders in the WHERE clause and the bound values come from the same parameter
        ' objects, so each placeholder gets its value here.
        scCommand.Parameters.AddRange(aspParams)

        Using sdaAdapter As New SqlDataAdapter(scCommand)
          Using dtQuantityDiscount As New clsDtQuantityDiscount
            sdaAdapter.Fill(dtQuantityDiscount)
            If dtQuantityDiscount.Rows.Count > 0 Then drQuantityDiscount = dtQuantityDiscount.Rows(0)
          End Using 'dtQuantityDiscount
        End Using 'sdaAdapter
      End Using 'scCommand
    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbQuantityDiscount.GetDataRow: Error retrieving data from table ""QuantityDiscount"": " & _
       ex.Message, ex)
    End Try

    GetDataRow = drQuantityDiscount
  End Function 'GetDataRow

  ''' <summary>
  ''' LIKE variant of GetDataRow. String values match by pattern and other values by equality, and
  ''' only the first matching row is returned. A pattern such as "%Case%" can match several rows, of
  ''' which just one comes back.
  ''' </summary>
  Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDrQuantityDiscount
    Dim drQuantityDiscount As clsDrQuantityDiscount = Nothing

    Try
      'Build WHERE condition.
      Dim arrField As New List(Of String)
      ' Build SQL SELECT statement.
      Dim strSQL As String = _
       "SELECT " & _
       "[Description], " & _
       "[HQID], " & _
       "[ID], " & _
       "[DiscountOddItems], " & _
       "[Quantity1], " & _
       "[Price1], " & _
       "[Price1A], " & _
       "[Price1B], " & _
       "[Price1C], " & _
       "[Quantity2], " & _
       "[Price2], " & _
       "[Price2A], " & _
       "[Price2B], " & _
       "[Price2C], " & _
       "[Quantity3], " & _
       "[Price3], " & _
       "[Price3A], " & _
       "[Price3B], " & _
       "[Price3C], " & _
       "[Quantity4], " & _
       "[Price4], " & _
       "[Price4A], " & _
       "[Price4B], " & _
       "[Price4C], " & _
       "[DBTimeStamp], " & _
       "[Type], " & _
       "[PercentOffPrice1], " & _
       "[PercentOffPrice1A], " & _
       "[PercentOffPrice1B], " & _
       "[PercentOffPrice1C], " & _
       "[PercentOffPrice2], " & _
       "[PercentOffPrice2A], " & _
       "[PercentOffPrice2B], " & _
       "[PercentOffPrice2C], " & _
       "[PercentOffPrice3], " & _
       "[PercentOffPrice3A], " & _
       "[PercentOffPrice3B], " & _
       "[PercentOffPrice3C], " & _
       "[PercentOffPrice4], " & _
       "[PercentOffPrice4A], " & _
       "[PercentOffPrice4B], " & _
       "[PercentOffPrice4C] " & _
       "FROM [QuantityDiscount]"

      'Add WHERE condition (choose = or LIKE).
      For Each spParam As SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If

        ' Any value of type String selects LIKE, and its wildcards stay active. A literal % or _
        ' in the text therefore also acts as a wildcard.
        If TypeOf spParam.Value Is String Then
          ' Use LIKE if parameter is a string.
          arrField.Add("[" & spParam.ParameterName.Trim("@") & "] LIKE " & spParam.ParameterName)
        Else
          ' Use = if parameter is not a string.
          arrField.Add("[" & spParam.ParameterName.Trim("@") & "] = " & spParam.ParameterName)
        End If
      Next

      'Add WHERE condition to SQL string.
      If arrField.Count > 0 Then
        strSQL &= " WHERE " & Join(arrField.ToArray, " AND ")
      End If

      'Fill data set.
      Using scCommand As New SqlCommand(strSQL, scConnection)
        scCommand.CommandTimeout = 15
        scCommand.Parameters.AddRange(aspParams)

        Using sdaAdapter As New SqlDataAdapter(scCommand)
          Using dtQuantityDiscount As New clsDtQuantityDiscount
            sdaAdapter.Fill(dtQuantityDiscount)
            ' drQuantityDiscount stays Nothing when the filter matches no row.
            If dtQuantityDiscount.Rows.Count > 0 Then drQuantityDiscount = dtQuantityDiscount.Rows(0)
          End Using 'dtQuantityDiscount
        End Using 'sdaAdapter
      End Using 'scCommand
    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbQuantityDiscount.GetDataRow: Error retrieving data from table ""QuantityDiscount"": " & _
       ex.Message, ex)
    End Try

    ' A failed query never reaches this line, because the Catch above throws. Only a successful
    ' read returns here, with either a row or Nothing.
    GetDataRowLike = drQuantityDiscount
  End Function 'GetDataRowLike
#End Region

End Class 'clsDbQuantityDiscount
