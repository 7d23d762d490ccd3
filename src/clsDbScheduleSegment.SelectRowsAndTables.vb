' Reads rows of the ScheduleSegment table into the typed table clsDtScheduleSegment and returns
' either that table or its first row as clsDrScheduleSegment. Every function selects the same
' eight columns, optionally adds a WHERE clause built from the names of the supplied
' SqlParameters, and optionally adds an ORDER BY that must first pass a regular expression. The
' Like variants compare string values with LIKE and all other values with =. Each call opens its
' own connection from modDeclarations.Settings.RmsConnectionString, fills through a SqlDataAdapter
' with a 15-second timeout and disposes everything before returning. Failures other than a thread
' abort come back as an ApplicationException that keeps the original error as its inner exception.
Option Strict On

Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbScheduleSegment

  ' Selects a single record from the ScheduleSegment table.

  Friend Shared Function GetDataRow(ByVal ParamArray aspParams() As SqlParameter) As clsDrScheduleSegment

    ' Nothing is the result when no row matches, so callers must test for it; errors never produce
    ' Nothing because they are rethrown below.
    GetDataRow = Nothing

    Try

      ' Holds one condition per parameter; they are joined with AND, so every supplied parameter
      ' must match for a row to be returned.
      Dim aslParams As New List(Of String)
      Dim strSql As String = "SELECT " & _
       "[ID], " & _
       "[HQID], " & _
       "[ScheduleID], " & _
       "[StartDay], " & _
       "[EndDay], " & _
       "[StartTime], " & _
       "[EndTime], " & _
       "[DBTimeStamp] " & _
       "FROM [ScheduleSegment]"

      ' Construct WHERE clause from supplied params

      For Each spRecField In aspParams

        ' The column name comes from the parameter name with '@' trimmed, so "@ScheduleID" filters
        ' on [ScheduleID]. The name must therefore be a real column of ScheduleSegment, or the
        ' server rejects the query at Fill.
        If Not spRecField.ParameterName.StartsWith("@") Then
          ' Because this is thrown inside the Try, it is caught below and rewrapped, so the caller
          ' sees the method prefix in front of this message.
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + spRecField.ParameterName)
        Else
          ' Exact match only
          aslParams.Add("[" & spRecField.ParameterName.Trim("@"c) & "] = " & spRecField.ParameterName)
        End If

      Next spRecField

      ' With parameters "@ScheduleID" and "@StartDay" this appends " WHERE [ScheduleID] =
      ' @ScheduleID AND [StartDay] = @StartDay". With no parameters there is no WHERE, and the
      ' first row of the whole table is returned.
      If aslParams.Count > 0 Then strSql += " WHERE " & Join(aslParams.ToArray, " AND ")


      ' Get data from database.

      Using cn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
        ' The connection is opened before Fill, so the adapter uses it as it is and leaves it open
        ' for the Using block to end.
        cn.Open()

        Using cm As New SqlCommand(strSql, cn)
          cm.CommandTimeout = 15
          ' The caller's SqlParameter objects are attached directly, and their names match the
          ' placeholders because both come from ParameterName. A parameter that already belongs to
          ' another command's collection cannot be added here.
          cm.Parameters.AddRange(aspParams)

          Using da As New SqlDataAdapter(cm)
            ' Only the first row is kept, and extra matches are dropped. Without ORDER BY, which
            ' row comes first is up to the server.
            Using dt As New clsDtScheduleSegment
              da.Fill(dt)
              ' The cast relies on the typed table creating clsDrScheduleSegment rows. If it did
              ' not, the cast would throw and the error would be wrapped below.
              If dt.Rows.Count > 0 Then GetDataRow = DirectCast(dt.Rows(0), clsDrScheduleSegment)
            End Using
          End Using
        End Using

        ' The Using block would close the connection anyway; this only ends it explicitly on the
        ' success path.
        cn.Close()
      End Using

    Catch threadEx As Threading.ThreadAbortException
      ' A thread abort is rethrown unchanged so that it is not hidden inside an
      ' ApplicationException.
      Throw
    Catch ex As Exception
      ' The original exception is passed as the inner exception, so the SQL error details stay
      ' available to the caller.
      Throw New ApplicationException("clsDbScheduleSegment.GetDataRow: Error retrieving data from table ""ScheduleSegment"": " + ex.Message, ex)
    End Try

  End Function  ' GetDataRow


  ' Selects a single record from the ScheduleSegment table.
  ' Uses LIKE operator for string data.

  Friend Shared Function GetDataRowLike(ByVal ParamArray aspParams() As SqlParameter) As clsDrScheduleSegment

    ' As with GetDataRow, Nothing means that no row matched the filter.
    GetDataRowLike = Nothing

    Try

      Dim aslParams As New List(Of String)
      Dim strSql As String = "SELECT " & _
       "[ID], " & _
       "[HQID], " & _
       "[ScheduleID], " & _
       "[StartDay], " & _
       "[EndDay], " & _
       "[StartTime], " & _
       "[EndTime], " & _
       "[DBTimeStamp] " & _
       "FROM [ScheduleSegment]"

      ' Construct WHERE clause from supplied params

      For Each spRecField In aspParams

        If Not spRecField.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + spRecField.ParameterName)
        Else
          ' The choice depends on the runtime type of Value, not on SqlDbType. A value of "Mon%"
          ' gives "[StartDay] LIKE @StartDay", while an Integer such as 5 gives "=". Characters
          ' such as '%', '_' and '[' in a string act as pattern characters. A Nothing or DBNull
          ' value is not a String, so it gets "=", which matches no rows under the default
          ' ANSI_NULLS setting.
          If TypeOf spRecField.Value Is String Then

            ' Use LIKE operator to enable wildcards.
            aslParams.Add("[" & spRecField.ParameterName.Trim("@"c) & "] LIKE " & spRecField.ParameterName)

          Else

            ' Exact match, e.g. int, date etc.
            aslParams.Add("[" & spRecField.ParameterName.Trim("@"c) & "] = " & spRecField.ParameterName)

          End If
        End If

      Next spRecField

      ' Conditions are joined the same way as in GetDataRow, so a mix of LIKE and = conditions
      ' must all hold.
      If aslParams.Count > 0 Then strSql += " WHERE " & Join(aslParams.ToArray, " AND ")


      ' Get data from database.

      Using cn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
        cn.Open()

        Using cm As New SqlCommand(strSql, cn)
          cm.CommandTimeout = 15
          cm.Parameters.AddRange(aspParams)

          Using da As New SqlDataAdapter(cm)
            Using dt As New clsDtScheduleSegment
              da.Fill(dt)
              If dt.Rows.Count > 0 Then GetDataRowLike = DirectCast(dt.Rows(0), clsDrScheduleSegment)
            End Using
          End Using
        End Using

        cn.Close()
      End Using

    Catch threadEx As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbScheduleSegment.GetDataRow: Error retrieving data from table ""ScheduleSegment"": " + ex.Message, ex)
    End Try

  End Function  ' GetDataRowLike


  ' Selects a single record from the database by primary key.

  Friend Shared Function GetDataRow(ByVal intID As Integer) As clsDrScheduleSegment

    ' Nothing means that no row has this ID.
    GetDataRow = Nothing

    Try

      Dim strSql As String = "SELECT " & _
       "[ID], " & _
       "[HQID], " & _
       "[ScheduleID], " & _
       "[StartDay], " & _
       "[EndDay], " & _
       "[StartTime], " & _
       "[EndTime], " & _
       "[DBTimeStamp] " & _
       "FROM [ScheduleSegment] WHERE [ID] = @ID"


      ' Get data from database.

      Using cn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
        cn.Open()

        Using cm As New SqlCommand(strSql, cn)
          cm.CommandTimeout = 15
          ' AddWithValue infers an int parameter from the Integer argument, so the comparison with
          ' [ID] is numeric.
          cm.Parameters.AddWithValue("@ID", intID)

          Using da As New SqlDataAdapter(cm)
            Using dt As New clsDtScheduleSegment
              da.Fill(dt)
              If dt.Rows.Count > 0 Then GetDataRow = DirectCast(dt.Rows(0), clsDrScheduleSegment)
            End Using
          End Using
        End Using

        cn.Close()
      End Using

    Catch threadEx As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbScheduleSegment.GetDataRow: Error retrieving data from table ""ScheduleSegment"": " + ex.Message, ex)
    End Try

  End Function  ' GetDataRow (by primary key)


  ''' <summary>
  ''' Returns every row, unfiltered and in server order. An empty table is returned as an empty
  ''' clsDtScheduleSegment, not Nothing.
  ''' </summary>
  Friend Shared Function GetDataTable() As clsDtScheduleSegment

    Try

      Dim strSql As String = "SELECT " & _
       "[ID], " & _
       "[HQID], " & _
       "[ScheduleID], " & _
       "[StartDay], " & _
       "[EndDay], " & _
       "[StartTime], " & _
       "[EndTime], " & _
       "[DBTimeStamp] " & _
       "FROM [ScheduleSegment]"


      ' Get data from database.

      Using cn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
        cn.Open()

        Using cm As New SqlCommand(strSql, cn)
          cm.CommandTimeout = 15

          Using da As New SqlDataAdapter(cm)
            ' The table is created inside the Try, so a failed Fill throws and a partly filled
            ' table never reaches the caller.
            GetDataTable = New clsDtScheduleSegment
            da.Fill(GetDataTable)
          End Using
        End Using

        cn.Close()
      End Using

    Catch threadEx As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbScheduleSegment.GetDataTable: Error retrieving data from table ""ScheduleSegment"": " + ex.Message, ex)
    End Try

  End Function  ' GetDataTable


  ''' <summary>
  ''' Returns every row sorted by strOrderBy, which is checked before any SQL is built.
  ''' </summary>
  Friend Shared Function GetDataTableSort(ByVal strOrderBy As String) As clsDtScheduleSegment

    Try

      ' Only column names, commas and sort directions are allowed in ORDER BY.
      If strOrderBy Is Nothing OrElse Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then
        ' The pattern accepts a comma-separated list of column names, either plain words or
        ' bracketed names of letters, digits, underscores and spaces, optionally dotted and each
        ' optionally followed by ASC or DESC in any case. "StartDay DESC, [StartTime]" passes, but
        ' anything with quotes, semicolons or parentheses fails. An empty or blank string passes
        ' the check but leaves a bare ORDER BY, which the server rejects and which is then wrapped
        ' below. Nothing is rejected here.
        Throw New ApplicationException("Invalid sort expression: " + strOrderBy)
      End If

      ' The sort text is concatenated rather than parameterised because ORDER BY column names
      ' cannot be passed as SQL parameters, which is why the regex check comes first.
      Dim strSql As String = "SELECT " & _
       "[ID], " & _
       "[HQID], " & _
       "[ScheduleID], " & _
       "[StartDay], " & _
       "[EndDay], " & _
       "[StartTime], " & _
       "[EndTime], " & _
       "[DBTimeStamp] " & _
       "FROM [ScheduleSegment] " & _
       "ORDER BY " & strOrderBy


      ' Get data from database.
      Using cn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
        cn.Open()

        Using cm As New SqlCommand(strSql, cn)
          cm.CommandTimeout = 15

          Using da As New SqlDataAdapter(cm)
            ' A new table is filled on each call, so callers never share a result.
            GetDataTableSort = New clsDtScheduleSegment
            da.Fill(GetDataTableSort)
          End Using
        End Using

        cn.Close()
      End Using

    Catch threadEx As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbScheduleSegment.GetDataTable: Error retrieving data from table ""ScheduleSegment"": " + ex.Message, ex)
    End Try

  End Function  ' GetDataTable with sort


  ''' <summary>
  ''' Filters with exact matches only. An empty ParamArray gives the same result as the
  ''' parameterless GetDataTable.
  ''' </summary>
  Friend Shared Function GetDataTable(ByVal ParamArray aspParams() As SqlParameter) As clsDtScheduleSegment

    Try

      Dim aslParams As New List(Of String)
      Dim strSql As String = "SELECT " & _
       "[ID], " & _
       "[HQID], " & _
       "[ScheduleID], " & _
       "[StartDay], " & _
       "[EndDay], " & _
       "[StartTime], " & _
       "[EndTime], " & _
       "[DBTimeStamp] " & _
       "FROM [ScheduleSegment]"

      ' Construct WHERE clause from supplied params

      For Each spRecField In aspParams

        ' As in GetDataRow, the column is taken from the parameter name, so "@HQID" filters
        ' [HQID].
        If Not spRecField.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + spRecField.ParameterName)
        Else
          ' Exact match only
          aslParams.Add("[" & spRecField.ParameterName.Trim("@"c) & "] = " & spRecField.ParameterName)
        End If

      Next spRecField

      ' Zero matches give an empty table, not Nothing.
      If aslParams.Count > 0 Then strSql += " WHERE " & Join(aslParams.ToArray, " AND ")


      ' Get data from database.

      Using cn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
        cn.Open()

        Using cm As New SqlCommand(strSql, cn)
          cm.CommandTimeout = 15
          ' The same parameter objects named in the WHERE text are bound here. Each name must be
          ' unique, or the command holds two parameters with the same name.
          cm.Parameters.AddRange(aspParams)

          Using da As New SqlDataAdapter(cm)
            GetDataTable = New clsDtScheduleSegment
            da.Fill(GetDataTable)
          End Using
        End Using

        cn.Close()
      End Using

    Catch threadEx As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbScheduleSegment.GetDataTable: Error retrieving data from table ""ScheduleSegment"": " + ex.Message, ex)
    End Try

  End Function  ' GetDataTable with params


  ''' <summary>
  ''' The WHERE clause is built before the sort is validated. A bad parameter name is therefore
  ''' reported ahead of a bad sort expression, and both errors arrive wrapped.
  ''' </summary>
  Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDtScheduleSegment

    Try

      Dim aslParams As New List(Of String)
      Dim strSql As String = "SELECT " & _
       "[ID], " & _
       "[HQID], " & _
       "[ScheduleID], " & _
       "[StartDay], " & _
       "[EndDay], " & _
       "[StartTime], " & _
       "[EndTime], " & _
       "[DBTimeStamp] " & _
       "FROM [ScheduleSegment]"

      ' Construct WHERE clause from supplied params

      For Each spRecField In aspParams

        If Not spRecField.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + spRecField.ParameterName)
        Else
          ' Exact match only
          aslParams.Add("[" & spRecField.ParameterName.Trim("@"c) & "] = " & spRecField.ParameterName)
        End If

      Next spRecField

      ' The WHERE must come before ORDER BY in the SQL text, which is why the filter is appended
      ' first.
      If aslParams.Count > 0 Then strSql += " WHERE " & Join(aslParams.ToArray, " AND ")

      ' Only column names, commas and sort directions are allowed in ORDER BY.
      If strOrderBy Is Nothing OrElse Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then
        ' Uses the same pattern and the same empty-string behaviour as the parameterless
        ' GetDataTableSort.
        Throw New ApplicationException("Invalid sort expression: " + strOrderBy)
      End If

      ' With "@ScheduleID" and "StartDay, StartTime DESC" the tail becomes " WHERE [ScheduleID] =
      ' @ScheduleID ORDER BY StartDay, StartTime DESC".
      strSql += " ORDER BY " & strOrderBy


      ' Get data from database.

      Using cn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
        cn.Open()

        Using cm As New SqlCommand(strSql, cn)
          cm.CommandTimeout = 15
          ' Parameters are bound after the SQL text is final; the ORDER BY clause adds no
          ' placeholders of its own.
          cm.Parameters.AddRange(aspParams)

          Using da As New SqlDataAdapter(cm)
            GetDataTableSort = New clsDtScheduleSegment
            da.Fill(GetDataTableSort)
          End Using
        End Using

        cn.Close()
      End Using

    Catch threadEx As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbScheduleSegment.GetDataTable: Error retrieving data from table ""ScheduleSegment"": " + ex.Message, ex)
    End Try

  End Function  ' GetDataTable with params and sort


  ''' <summary>
  ''' Like GetDataTable with parameters, except that string values are compared with LIKE so callers
  ''' can pass wildcard patterns.
  ''' </summary>
  Friend Shared Function GetDataTableLike(ByVal ParamArray aspParams() As SqlParameter) As clsDtScheduleSegment

    Try

      Dim aslParams As New List(Of String)
      Dim strSql As String = "SELECT " & _
       "[ID], " & _
       "[HQID], " & _
       "[ScheduleID], " & _
       "[StartDay], " & _
       "[EndDay], " & _
       "[StartTime], " & _
       "[EndTime], " & _
       "[DBTimeStamp] " & _
       "FROM [ScheduleSegment]"

      ' Construct WHERE clause from supplied params

      For Each spRecField In aspParams

        If Not spRecField.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + spRecField.ParameterName)
        Else
          ' For example, "@StartDay" with the value "M%" becomes "[StartDay] LIKE @StartDay" and
          ' matches any value starting with M, while a DateTime value stays an exact match.
          If TypeOf spRecField.Value Is String Then

            ' Use LIKE operator to enable wildcards.
            aslParams.Add("[" & spRecField.ParameterName.Trim("@"c) & "] LIKE " & spRecField.ParameterName)

          Else

            ' Exact match, e.g. int, date etc.
            aslParams.Add("[" & spRecField.ParameterName.Trim("@"c) & "] = " & spRecField.ParameterName)

          End If
        End If

      Next spRecField

      ' Multiple conditions are joined with AND, so a pattern on one column narrows the rows
      ' further filtered by the others.
      If aslParams.Count > 0 Then strSql += " WHERE " & Join(aslParams.ToArray, " AND ")


      ' Get data from database.

      Using cn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
        cn.Open()

        Using cm As New SqlCommand(strSql, cn)
          cm.CommandTimeout = 15
          cm.Parameters.AddRange(aspParams)

          Using da As New SqlDataAdapter(cm)
            GetDataTableLike = New clsDtScheduleSegment
            ' A filter that matches nothing gives an empty table, not Nothing.
            da.Fill(GetDataTableLike)
          End Using
        End Using

        cn.Close()
      End Using

    Catch threadEx As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbScheduleSegment.GetDataTable: Error retrieving data from table ""ScheduleSegment"": " + ex.Message, ex)
    End Try

  End Function  ' GetDataTableLike


  ''' <summary>
  ''' Combines the LIKE filter of GetDataTableLike with the validated sort of GetDataTableSort.
  ''' </summary>
  Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDtScheduleSegment

    Try

      Dim aslParams As New List(Of String)
      Dim strSql As String = "SELECT " & _
       "[ID], " & _
       "[HQID], " & _
       "[ScheduleID], " & _
       "[StartDay], " & _
       "[EndDay], " & _
       "[StartTime], " & _
       "[EndTime], " & _
       "[DBTimeStamp] " & _
       "FROM [ScheduleSegment]"

      ' Construct WHERE clause from supplied params

      For Each spRecField In aspParams

        If Not spRecField.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + spRecField.ParameterName)
        Else
          ' The LIKE-or-equals choice depends on the runtime type of each value, as in
          ' GetDataRowLike.
          If TypeOf spRecField.Value Is String Then

            ' Use LIKE operator to enable wildcards.
            aslParams.Add("[" & spRecField.ParameterName.Trim("@"c) & "] LIKE " & spRecField.ParameterName)

          Else

            ' Exact match, e.g. int, date etc.
            aslParams.Add("[" & spRecField.ParameterName.Trim("@"c) & "] = " & spRecField.ParameterName)

          End If
        End If

      Next spRecField

      ' The filter is appended before ORDER BY because SQL requires WHERE to come first.
      If aslParams.Count > 0 Then strSql += " WHERE " & Join(aslParams.ToArray, " AND ")

      ' Only column names, commas and sort directions are allowed in ORDER BY.
      If strOrderBy Is Nothing OrElse Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then
        Throw New ApplicationException("Invalid sort expression: " + strOrderBy)
      End If

      ' The expression has passed the regex at this point, so only column names and directions are
      ' added.
      strSql += " ORDER BY " & strOrderBy


      ' Get data from database.

      Using cn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
        cn.Open()

        Using cm As New SqlCommand(strSql, cn)
          cm.CommandTimeout = 15
          cm.Parameters.AddRange(aspParams)

          Using da As New SqlDataAdapter(cm)
            GetDataTableLikeSort = New clsDtScheduleSegment
            da.Fill(GetDataTableLikeSort)
          End Using
        End Using

        cn.Close()
      End Using

    Catch threadEx As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbScheduleSegment.GetDataTable: Error retrieving data from table ""ScheduleSegment"": " + ex.Message, ex)
    End Try

  End Function  ' GetDataTableLikeSort


  ''' <summary>
  ''' Returns a table rather than a single row, so no match gives an empty table instead of Nothing.
  ''' </summary>
  Friend Shared Function GetDataTable(ByVal intID As Integer) As clsDtScheduleSegment

    Try

      Dim strSql As String = "SELECT " & _
       "[ID], " & _
       "[HQID], " & _
       "[ScheduleID], " & _
       "[StartDay], " & _
       "[EndDay], " & _
       "[StartTime], " & _
       "[EndTime], " & _
       "[DBTimeStamp] " & _
       "FROM [ScheduleSegment] " & _
       "WHERE [ID] = @ID"


      ' Get data from database.

      Using cn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
        cn.Open()

        Using cm As New SqlCommand(strSql, cn)
          cm.CommandTimeout = 15
          ' The value is bound as an int parameter, which matches the @ID placeholder in the SQL
          ' text.
          cm.Parameters.AddWithValue("@ID", intID)

          Using da As New SqlDataAdapter(cm)
            GetDataTable = New clsDtScheduleSegment
            da.Fill(GetDataTable)
          End Using
        End Using

        cn.Close()
      End Using

    Catch threadEx As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbScheduleSegment.GetDataTable: Error retrieving data from table ""ScheduleSegment"": " + ex.Message, ex)
    End Try

  End Function  ' GetDataTable (by primary key)


  ''' <summary>
  ''' The sort only changes the result when several rows share this ID; otherwise it only costs the
  ''' validation.
  ''' </summary>
  Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDtScheduleSegment

    Try

      ' Only column names, commas and sort directions are allowed in ORDER BY.
      If strOrderBy Is Nothing OrElse Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then
        Throw New ApplicationException("Invalid sort expression: " + strOrderBy)
      End If

      Dim strSql As String = "SELECT " & _
       "[ID], " & _
       "[HQID], " & _
       "[ScheduleID], " & _
       "[StartDay], " & _
       "[EndDay], " & _
       "[StartTime], " & _
       "[EndTime], " & _
       "[DBTimeStamp] " & _
       "FROM [ScheduleSegment] " & _
       "WHERE [ID] = @ID " & _
       "ORDER BY " & strOrderBy


      ' Get data from database.

      Using cn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
        cn.Open()

        Using cm As New SqlCommand(strSql, cn)
          cm.CommandTimeout = 15
          ' Only @ID is bound; the validated sort text is already part of the SQL string.
          cm.Parameters.AddWithValue("@ID", intID)

          Using da As New SqlDataAdapter(cm)
            GetDataTableSort = New clsDtScheduleSegment
            da.Fill(GetDataTableSort)
          End Using
        End Using

        cn.Close()
      End Using

    Catch threadEx As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbScheduleSegment.GetDataTable: Error retrieving data from table ""ScheduleSegment"": " + ex.Message, ex)
    End Try

  End Function  ' GetDataTable (by primary key) with sort


End Class
