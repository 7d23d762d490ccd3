Partial Friend NotInheritable Class clsDbTaskpadButtons

  '//---Columns allowed in an ORDER BY condition.
  Private Shared ReadOnly astrOrderByColumns() As String = {"ID", "TaskpadID", "Type", "FontSize", "FontName", "Color", _
                                                             "CaptionCustom", "FontOption", "Image", "ButtonIndex", "ObjectID", _
                                                             "ImageAlignment", "FontColor", "HQID", "DBTimeStamp"}

  ''' <summary>
  ''' Checks that an ORDER BY condition only names columns of table "TaskpadButtons", each optionally followed by ASC or DESC.
  ''' </summary>
  ''' <param name="strOrderBy">Order by condition</param>
  ''' <returns>The order by condition, unchanged.</returns>
  Private Shared Function CheckOrderBy(ByVal strOrderBy As String) As String

    ' A null, empty or all-blank condition is refused here, so a caller's SQL never ends in a bare
    ' "ORDER BY".
    If strOrderBy Is Nothing OrElse strOrderBy.Trim.Length = 0 Then Throw New ApplicationException("Order by condition missing.")

    ' Each comma-separated part is checked on its own. A trailing or doubled comma leaves a blank
    ' part, which fails the next check, so "ID," is refused.
    For Each strPart As String In strOrderBy.Split(","c)
      ' Only spaces and tabs split words. A line break inside a part leaves it as one word, which
      ' then matches no column name and is refused.
      Dim astrWords() As String = strPart.Trim.Split(New Char() {" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
      ' A part may hold one word (a column) or two (a column and a direction). "ID DESC NULLS" has
      ' three words and is refused.
      If astrWords.Length = 0 OrElse astrWords.Length > 2 Then Throw New ApplicationException("Invalid order by condition: " & strOrderBy)

      Dim strColumn As String = astrWords(0)
      ' One enclosing pair of square brackets is removed, so "[ButtonIndex]" and "ButtonIndex" are
      ' looked up alike. "[]" is left as it is and matches nothing.
      If strColumn.StartsWith("[") AndAlso strColumn.EndsWith("]") AndAlso strColumn.Length > 2 Then strColumn = strColumn.Substring(1, strColumn.Length - 2)
      ' Column names match regardless of case, so "buttonindex" passes. Only names in
      ' astrOrderByColumns are accepted.
      If Array.FindIndex(astrOrderByColumns, Function(strName) String.Equals(strName, strColumn, StringComparison.OrdinalIgnoreCase)) < 0 Then
        Throw New ApplicationException("Invalid order by condition: " & strOrderBy)
      End If

      ' The second word, when present, must be ASC or DESC in any case. Example: "TaskpadID,
      ' [ButtonIndex] desc" passes.
      If astrWords.Length = 2 AndAlso Not String.Equals(astrWords(1), "ASC", StringComparison.OrdinalIgnoreCase) _
         AndAlso Not String.Equals(astrWords(1), "DESC", StringComparison.OrdinalIgnoreCase) Then
        Throw New ApplicationException("Invalid order by condition: " & strOrderBy)
      End If
    Next

    ' The caller's own text is returned, not a rebuilt one. Having passed the checks above, it
    ' holds only listed column names, single enclosing brackets, ASC or DESC, commas, spaces and
    ' tabs.
    Return strOrderBy

  End Function

  ''' <summary>
  ''' Retrieves single row from table "TaskpadButtons", based on parameters given.  Explicit conditions, joined by "AND".
  ''' </summary>
  ''' <param name="scConnection">SQL Connection</param>
  ''' <param name="stTransaction">SQL Transaction</param>
  ''' <param name="aspParams">Array of parameters and their values, in "equals" condition</param>
  ''' <returns>Populated instance of <see cref="clsDrTaskpadButtons" />, or Nothing if no matching row found.</returns>
  Friend Overloads Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrTaskpadButtons

    ' numerics <> strings <> date-times

    '//---Sting array to hold WHERE clause.  Strings, added as is.
    Dim astrWhere As New List(Of String)

    '//---Parameter
    Dim spParameter As SqlClient.SqlParameter

    '//---SELECT string
    Dim strSQL As String = "SELECT [ID], [TaskpadID], [Type], [FontSize], [FontName], [Color]," & _
                                 " [CaptionCustom], [FontOption], [Image], [ButtonIndex], [ObjectID]," & _
                                 " [ImageAlignment], [FontColor], [HQID], [DBTimeStamp] FROM [TaskpadButtons]"

    ' Each parameter becomes one condition on the column named after it. "@FontName" gives
    ' "[FontName] = @FontName". Trim removes "@" from both ends of the name.
    Try
      '//---Build WHERE clause (only CritiriaField.Equals supported).
      For Each spParameter In aspParams
        '//---check name for leading "@" symbol.
        If Not spParameter.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParameter.ParameterName)
        '//---empty and numeric, therefore must be "EQUALS" condition.
        astrWhere.Add("[" & spParameter.ParameterName.Trim("@"c) & "] = " & spParameter.ParameterName)
      Next

      ' With no parameters no WHERE is added, so every row is read and only the first is returned.
      ' Without an ORDER BY, the server decides which of several matching rows comes first.
      If astrWhere.Count > 0 Then
        strSQL &= " WHERE " & Join(astrWhere.ToArray, " AND ")
      End If

      '//---connection and command
      Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)

        ' CommandTimeout is in seconds. A query running past 15 seconds fails and reaches the
        ' caller through the Catch below. The caller's parameter objects are added to this
        ' command, so none of them may already belong to another command's parameter collection.
        cmdSelect.CommandTimeout = 15
        '//---add parameters
        cmdSelect.Parameters.AddRange(aspParams)

        '//---Bind data to table adaptor
        Using sdaAdaptor As New SqlClient.SqlDataAdapter(cmdSelect)

          '//---Instantiate table in data set, to populate with rows.
          Using dtTable As New clsDtTaskpadButtons
            '//---populate table.
            sdaAdaptor.Fill(dtTable)

            '//---return first row, or nothing
            If dtTable.Rows.Count > 0 Then Return dtTable.Rows(0)

          End Using

        End Using

      End Using

    Catch thrEx As Threading.ThreadAbortException
      ' Thread aborts pass through unwrapped. Every other exception is wrapped with the table name
      ' and kept as the inner exception. That includes the ApplicationException thrown above for a
      ' name without "@".
      Throw
    Catch excEx As Exception
      Throw New ApplicationException("clsDbTaskpadButtons.GetDataRow: Error retrieving data from table ""TaskpadButtons"": " & excEx.Message, excEx)
    End Try

    ' Reached only when the query ran and matched no row. Failures never get here, because the
    ' Catch always throws.
    Return Nothing

  End Function

  ''' <summary>
  ''' Retrieves single row from table "TaskpadButtons", based on parameters given.  Explicit conditions, joined by "AND".  String parameters are used in LIKE condtions.
  ''' </summary>
  ''' <param name="scConnection">SQL Connection</param>
  ''' <param name="stTransaction">SQL Transaction</param>
  ''' <param name="aspParams">Array of parameters and their values, strings in "LIKE" condition, others "EQUALS"</param>
  ''' <returns>Populated instance of <see cref="clsDrTaskpadButtons" />, or Nothing if no matching row found.</returns>
  Friend Overloads Shared Function GetDataRowLike(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrTaskpadButtons

    ' numerics <> strings <> date-times

    '//---Sting array to hold WHERE clause.  Strings, added as is.
    Dim astrWhere As New List(Of String)

    '//---Parameter
    Dim spParameter As SqlClient.SqlParameter

    '//---SELECT string
    Dim strSQL As String = "SELECT [ID], [TaskpadID], [Type], [FontSize], [FontName], [Color]," & _
                                 " [CaptionCustom], [FontOption], [Image], [ButtonIndex], [ObjectID]," & _
                                 " [ImageAlignment], [FontColor], [HQID], [DBTimeStamp] FROM [TaskpadButtons]"

    Try

      '//---Build WHERE clause.
      For Each spParameter In aspParams
        '//---check name for leading "@" symbol.
        If Not spParameter.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParameter.ParameterName)

        ' The choice depends on the runtime type of Value, not on SqlDbType. A String such as
        ' "Arial%" gives "[FontName] LIKE @FontName", and any %, _ or [ in it acts as a wildcard.
        ' A SqlString, Char or DBNull value gets "=" instead. "= NULL" matches no rows under ANSI
        ' null handling.
        If TypeOf (spParameter.Value) Is String Then
          '//---string, therefore LIKE condition
          astrWhere.Add("[" & spParameter.ParameterName.Trim("@"c) & "] LIKE " & spParameter.ParameterName)
        Else
          '//---empty and numeric, therefore EQUALS condition.
          astrWhere.Add("[" & spParameter.ParameterName.Trim("@"c) & "] = " & spParameter.ParameterName)
        End If
      Next

      ' No parameters means no WHERE. Every row is read and only the first is kept, with no ORDER
      ' BY to decide which.
      If astrWhere.Count > 0 Then
        strSQL &= " WHERE " & Join(astrWhere.ToArray, " AND ")
      End If

      '//---connection and command
      Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)

        cmdSelect.CommandTimeout = 15
        '//---add parameters
        cmdSelect.Parameters.AddRange(aspParams)

        '//---Bind data to table adaptor
        Using sdaAdaptor As New SqlClient.SqlDataAdapter(cmdSelect)

          '//---Instantiate table in data set, to populate with rows.
          Using dtTable As New clsDtTaskpadButtons
            '//---populate table.
            sdaAdaptor.Fill(dtTable)

            '//---return first row, or nothing
            If dtTable.Rows.Count > 0 Then Return dtTable.Rows(0)

          End Using

        End Using

      End Using

    Catch thrEx As Threading.ThreadAbortException
      ' As above, aborts pass through and all other failures are wrapped.
      Throw
    Catch excEx As Exception
      Throw New ApplicationException("clsDbTaskpadButtons.GetDataRow: Error retrieving data from table ""TaskpadButtons"": " & excEx.Message, excEx)
    End Try

    ' Nothing here means the query ran and no row met the conditions.
    Return Nothing

  End Function

  ''' <summary>
  ''' Retrieves single row from table "TaskpadButtons", based on primary key(s).
  ''' </summary>
  ''' <param name="scConnection">SQL Connection</param>
  ''' <param name="stTransaction">SQL Transaction</param>
  ''' <param name="intID">Parameter of type Int32</param>
  ''' <returns>Populated instance of <see cref="clsDrTaskpadButtons" />, or Nothing if no matching row found.</returns>
  Friend Overloads Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction,
   ByVal intID As Integer) As clsDrTaskpadButtons

    '//---SELECT string
    Dim strSQL As String = "SELECT [ID], [TaskpadID], [Type], [FontSize], [FontName], [Color]," & _
                                 " [CaptionCustom], [FontOption], [Image], [ButtonIndex], [ObjectID]," & _
                                 " [ImageAlignment], [FontColor], [HQID], [DBTimeStamp] FROM [TaskpadButtons] WHERE [ID] = @ID"

    Try

      '//---create connection and command
      Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)

        cmdSelect.CommandTimeout = 15
        '//---add parameters
        cmdSelect.Parameters.AddWithValue("@ID", intID)

        '//---Bind data to table adaptor
        Using sdaAdaptor As New SqlClient.SqlDataAdapter(cmdSelect)

          '//---Instantiate table in data set, to populate with rows.
          Using dtTable As New clsDtTaskpadButtons
            '//---populate table.
            sdaAdaptor.Fill(dtTable)

            '//---return first row, or nothing
            If dtTable.Rows.Count > 0 Then Return dtTable.Rows(0)

          End Using

        End Using

      End Using

    Catch thrEx As Threading.ThreadAbortException
      Throw
    Catch excEx As Exception
      Throw New ApplicationException("clsDbTaskpadButtons.GetDataRow: Error retrieving data from table ""TaskpadButtons"": " & excEx.Message, excEx)
    End Try

    ' Nothing here means the query ran and no row has this ID.
    Return Nothing

  End Function

  ''' <summary>
  ''' Retrieves all rows from table "TaskpadButtons".
  ''' </summary>
  ''' <param name="scConnection">SQL Connection</param>
  ''' <param name="stTransaction">SQL Transaction</param>
  ''' <returns>Populated instance of <see cref="clsDtTaskpadButtons" />.</returns>
  Friend Overloads Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction) As clsDtTaskpadButtons

    '//---SELECT string
    Dim strSQL As String = "SELECT [ID], [TaskpadID], [Type], [FontSize], [FontName], [Color]," & _
                                 " [CaptionCustom], [FontOption], [Image], [ButtonIndex], [ObjectID]," & _
                                 " [ImageAlignment], [FontColor], [HQID], [DBTimeStamp] FROM [TaskpadButtons]"

    Try

      '//---create connection and command
      Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)

        cmdSelect.CommandTimeout = 15
        '//---Bind data to table adaptor
        Using sdaAdaptor As New SqlClient.SqlDataAdapter(cmdSelect)

          '//---Instantiate table in data set, to populate with rows.
          Dim dtTable As New clsDtTaskpadButtons
          '//---populate table.
          sdaAdaptor.Fill(dtTable)

          ' The table is not disposed here, because it is handed to the caller, who owns it from
          ' now on.
          Return dtTable

        End Using

      End Using

    Catch thrEx As Threading.ThreadAbortException
      Throw
    Catch excEx As Exception
      Throw New ApplicationException("clsDbTaskpadButtons.GetDataTable: Error retrieving data from table ""TaskpadButtons"": " & excEx.Message, excEx)
    End Try

    Return Nothing

  End Function

  ''' <summary>
  ''' Retrieves all rows from table "TaskpadButtons", sorting by string passed in.
  ''' </summary>
  ''' <param name="strOrderBy">Order by condition</param>
  ''' <param name="scConnection">SQL Connection</param>
  ''' <param name="stTransaction">SQL Transaction</param>
  ''' <returns>Populated instance of <see cref="clsDtTaskpadButtons" />.</returns>
  Friend Overloads Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction) As clsDtTaskpadButtons

    '//---SELECT string
    Dim strSQL As String = "SELECT [ID], [TaskpadID], [Type], [FontSize], [FontName], [Color]," & _
                                 " [CaptionCustom], [FontOption], [Image], [ButtonIndex], [ObjectID]," & _
                                 " [ImageAlignment], [FontColor], [HQID], [DBTimeStamp] FROM [TaskpadButtons] ORDER BY "

    Try

      ' Validated inside the Try, so a refused sort condition reaches the caller wrapped in this
      ' method's ApplicationException. The "ORDER BY" keyword is already at the end of strSQL.
      strSQL &= CheckOrderBy(strOrderBy)

      '//---create connection and command
      Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)

        cmdSelect.CommandTimeout = 15
        '//---Bind data to table adaptor
        Using sdaAdaptor As New SqlClient.SqlDataAdapter(cmdSelect)

          '//---Instantiate table in data set, to populate with rows.
          Dim dtTable As New clsDtTaskpadButtons
          '//---populate table.
          sdaAdaptor.Fill(dtTable)

          ' The returned table belongs to the caller, who disposes it.
          Return dtTable

        End Using

      End Using

    Catch thrEx As Threading.ThreadAbortException
      Throw
    Catch excEx As Exception
      Throw New ApplicationException("clsDbTaskpadButtons.GetDataTable: Error retrieving data from table ""TaskpadButtons"": " & excEx.Message, excEx)
    End Try

    Return Nothing

  End Function

  ''' <summary>
  ''' Retrieves rows from table "TaskpadButtons", based on parameters given.  Explicit conditions, joined by "AND".
  ''' </summary>
  ''' <param name="scConnection">SQL Connection</param>
  ''' <param name="stTransaction">SQL Transaction</param>
  ''' <param name="aspParams">Array of parameters and their values, in "equals" condition</param>
  ''' <returns>Populated instance of <see cref="clsDtTaskpadButtons" />.</returns>
  Friend Overloads Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction,
   ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtTaskpadButtons

    ' numerics <> strings <> date-times

    '//---Sting array to hold WHERE clause.  Strings, added as is.
    Dim astrWhere As New List(Of String)

    '//---Parameter
    Dim spParameter As SqlClient.SqlParameter

    '//---SELECT string
    Dim strSQL As String = "SELECT [ID], [TaskpadID], [Type], [FontSize], [FontName], [Color]," & _
                                 " [CaptionCustom], [FontOption], [Image], [ButtonIndex], [ObjectID]," & _
                                 " [ImageAlignment], [FontColor], [HQID], [DBTimeStamp] FROM [TaskpadButtons]"

    Try
      '//---Build WHERE clause (only CritiriaField.Equals supported).
      For Each spParameter In aspParams
        '//---check name for leading "@" symbol.
        If Not spParameter.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParameter.ParameterName)
        '//---empty and numeric, therefore must be "EQUALS" condition.
        astrWhere.Add("[" & spParameter.ParameterName.Trim("@"c) & "] = " & spParameter.ParameterName)
      Next

      ' With no parameters this reads every row, the same as the overload without parameters.
      If astrWhere.Count > 0 Then
        strSQL &= " WHERE " & Join(astrWhere.ToArray, " AND ")
      End If

      '//---connection and command
      Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)

        cmdSelect.CommandTimeout = 15
        '//---add parameters
        cmdSelect.Parameters.AddRange(aspParams)

        '//---Bind data to table adaptor
        Using sdaAdaptor As New SqlClient.SqlDataAdapter(cmdSelect)

          '//---Instantiate table in data set, to populate with rows.
          Dim dtTable As New clsDtTaskpadButtons
          '//---populate table.
          sdaAdaptor.Fill(dtTable)

          ' The returned table belongs to the caller. When nothing matches it is empty, not
          ' Nothing.
          Return dtTable

        End Using

      End Using

    Catch thrEx As Threading.ThreadAbortException
      Throw
    Catch excEx As Exception
      Throw New ApplicationException("clsDbTaskpadButtons.GetDataTable: Error retrieving data from table ""TaskpadButtons"": " & excEx.Message, excEx)
    End Try

    Return Nothing

  End Function

  ''' <summary>
  ''' Retrieves rows from table "TaskpadButtons", based on parameters given.  Explicit conditions, joined by "AND", catering for sorting.
  ''' </summary>
  ''' <param name="strOrderBy">Order by condition</param>
  ''' <param name="scConnection">SQL Connection</param>
  ''' <param name="stTransaction">SQL Transaction</param>
  ''' <param name="aspParams">Array of parameters and their values, in "equals" condition</param>
  ''' <returns>Populated instance of <see cref="clsDtTaskpadButtons" />.</returns>
  Friend Overloads Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction,
   ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtTaskpadButtons

    ' numerics <> strings <> date-times

    '//---Sting array to hold WHERE clause.  Strings, added as is.
    Dim astrWhere As New List(Of String)

    '//---Parameter
    Dim spParameter As SqlClient.SqlParameter

    '//---SELECT string
    Dim strSQL As String = "SELECT [ID], [TaskpadID], [Type], [FontSize], [FontName], [Color]," & _
                                 " [CaptionCustom], [FontOption], [Image], [ButtonIndex], [ObjectID]," & _
                                 " [ImageAlignment], [FontColor], [HQID], [DBTimeStamp] FROM [TaskpadButtons]"

    Try
      '//---Build WHERE clause (only CritiriaField.Equals supported).
      For Each spParameter In aspParams
        '//---check name for leading "@" symbol.
        If Not spParameter.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParameter.ParameterName)
        '//---empty and numeric, therefore must be "EQUALS" condition.
        astrWhere.Add("[" & spParameter.ParameterName.Trim("@"c) & "] = " & spParameter.ParameterName)
      Next

      If astrWhere.Count > 0 Then
        strSQL &= " WHERE " & Join(astrWhere.ToArray, " AND ")
      End If

      ' ORDER BY must follow the WHERE clause, so it is appended last. Parameter names are checked
      ' first, so a bad name is reported before a bad sort condition.
      strSQL &= " ORDER BY " & CheckOrderBy(strOrderBy)

      '//---connection and command
      Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)

        cmdSelect.CommandTimeout = 15
        '//---add parameters
        cmdSelect.Parameters.AddRange(aspParams)

        '//---Bind data to table adaptor
        Using sdaAdaptor As New SqlClient.SqlDataAdapter(cmdSelect)

          '//---Instantiate table in data set, to populate with rows.
          Dim dtTable As New clsDtTaskpadButtons
          '//---populate table.
          sdaAdaptor.Fill(dtTable)

          Return dtTable

        End Using

      End Using

    Catch thrEx As Threading.ThreadAbortException
      Throw
    Catch excEx As Exception
      Throw New ApplicationException("clsDbTaskpadButtons.GetDataTable: Error retrieving data from table ""TaskpadButtons"": " & excEx.Message, excEx)
    End Try

    Return Nothing

  End Function

  ''' <summary>
  ''' Retrieves rows from table "TaskpadButtons", based on parameters given.  Explicit conditions, joined by "AND".  String parameters are used in LIKE condtions.
  ''' </summary>
  ''' <param name="scConnection">SQL Connection</param>
  ''' <param name="stTransaction">SQL Transaction</param>
  ''' <param name="aspParams">Array of parameters and their values, strings in "LIKE" condition, others "EQUALS"</param>
  ''' <returns>Populated instance of <see cref="clsDtTaskpadButtons" />.</returns>
  Friend Overloads Shared Function GetDataTableLike(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction,
   ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtTaskpadButtons

    ' numerics <> strings <> date-times

    '//---Sting array to hold WHERE clause.  Strings, added as is.
    Dim astrWhere As New List(Of String)

    '//---Parameter
    Dim spParameter As SqlClient.SqlParameter

    '//---SELECT string
    Dim strSQL As String = "SELECT [ID], [TaskpadID], [Type], [FontSize], [FontName], [Color]," & _
                                 " [CaptionCustom], [FontOption], [Image], [ButtonIndex], [ObjectID]," & _
                                 " [ImageAlignment], [FontColor], [HQID], [DBTimeStamp] FROM [TaskpadButtons]"

    Try
      '//---Build WHERE clause.
      For Each spParameter In aspParams
        '//---check name for leading "@" symbol.
        If Not spParameter.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParameter.ParameterName)

        ' Same rule as GetDataRowLike: String values use LIKE, and all other values, including
        ' DBNull, use "=".
        If TypeOf (spParameter.Value) Is String Then
          '//---string, therefore LIKE condition
          astrWhere.Add("[" & spParameter.ParameterName.Trim("@"c) & "] LIKE " & spParameter.ParameterName)
        Else
          '//---empty and numeric, therefore EQUALS condition.
          astrWhere.Add("[" & spParameter.ParameterName.Trim("@"c) & "] = " & spParameter.ParameterName)
        End If
      Next

      If astrWhere.Count > 0 Then
        strSQL &= " WHERE " & Join(astrWhere.ToArray, " AND ")
      End If

      '//---connection and command
      Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)

        cmdSelect.CommandTimeout = 15
        '//---add parameters
        cmdSelect.Parameters.AddRange(aspParams)

        '//---Bind data to table adaptor
        Using sdaAdaptor As New SqlClient.SqlDataAdapter(cmdSelect)

          '//---Instantiate table in data set, to populate with rows.
          Dim dtTable As New clsDtTaskpadButtons
          '//---populate table.
          sdaAdaptor.Fill(dtTable)

          Return dtTable

        End Using

      End Using

    Catch thrEx As Threading.ThreadAbortException
      Throw
    Catch excEx As Exception
      Throw New ApplicationException("clsDbTaskpadButtons.GetDataTable: Error retrieving data from table ""TaskpadButtons"": " & excEx.Message, excEx)
    End Try

    Return Nothing

  End Function

  ''' <summary>
  ''' Retrieves rows from table "TaskpadButtons", based on parameters given.  Explicit conditions, joined by "AND", catering for sorting.  String parameters are used in LIKE condtions.
  ''' </summary>
  ''' <param name="strOrderBy">Order by condition</param>
  ''' <param name="scConnection">SQL Connection</param>
  ''' <param name="stTransaction">SQL Transaction</param>
  ''' <param name="aspParams">Array of parameters and their values, strings in "LIKE" condition, others "EQUALS"</param>
  ''' <returns>Populated instance of <see cref="clsDtTaskpadButtons" />.</returns>
  Friend Overloads Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction,
   ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtTaskpadButtons

    ' numerics <> strings <> date-times

    '//---Sting array to hold WHERE clause.  Strings, added as is.
    Dim astrWhere As New List(Of String)

    '//---Parameter
    Dim spParameter As SqlClient.SqlParameter

    '//---SELECT string
    Dim strSQL As String = "SELECT [ID], [TaskpadID], [Type], [FontSize], [FontName], [Color]," & _
                                 " [CaptionCustom], [FontOption], [Image], [ButtonIndex], [ObjectID]," & _
                                 " [ImageAlignment], [FontColor], [HQID], [DBTimeStamp] FROM [TaskpadButtons]"

    Try
      '//---Build WHERE clause.
      For Each spParameter In aspParams
        '//---check name for leading "@" symbol.
        If Not spParameter.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParameter.ParameterName)

        ' Same rule as GetDataRowLike: String values use LIKE, and all other values use "=".
        If TypeOf (spParameter.Value) Is String Then
          '//---string, therefore LIKE condition
          astrWhere.Add("[" & spParameter.ParameterName.Trim("@"c) & "] LIKE " & spParameter.ParameterName)
        Else
          '//---empty and numeric, therefore EQUALS condition.
          astrWhere.Add("[" & spParameter.ParameterName.Trim("@"c) & "] = " & spParameter.ParameterName)
        End If
      Next

      If astrWhere.Count > 0 Then
        strSQL &= " WHERE " & Join(astrWhere.ToArray, " AND ")
      End If

      ' Appended after the WHERE clause as SQL requires. It is validated only after every
      ' parameter name has passed.
      strSQL &= " ORDER BY " & CheckOrderBy(strOrderBy)

      '//---connection and command
      Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)

        cmdSelect.CommandTimeout = 15
        '//---add parameters
        cmdSelect.Parameters.AddRange(aspParams)

        '//---Bind data to table adaptor
        Using sdaAdaptor As New SqlClient.SqlDataAdapter(cmdSelect)

          '//---Instantiate table in data set, to populate with rows.
          Dim dtTable As New clsDtTaskpadButtons
          '//---populate table.
          sdaAdaptor.Fill(dtTable)

          Return dtTable

        End Using

      End Using

    Catch thrEx As Threading.ThreadAbortException
      Throw
    Catch excEx As Exception
      Throw New ApplicationException("clsDbTaskpadButtons.GetDataTable: Error retrieving data from table ""TaskpadButtons"": " & excEx.Message, excEx)
    End Try

    Return Nothing

  End Function

  ''' <summary>
  ''' Retrieves rows from table "TaskpadButtons", based on primary key(s).
  ''' </summary>
  ''' <param name="scConnection">SQL Connection</param>
  ''' <param name="stTransaction">SQL Transaction</param>
  ''' <param name="intID">Parameter of type Int32</param>
  ''' <returns>Populated instance of <see cref="clsDtTaskpadButtons" />.</returns>
  Friend Overloads Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction,
   ByVal intID As Integer) As clsDtTaskpadButtons

    '//---SELECT string
    Dim strSQL As String = "SELECT [ID], [TaskpadID], [Type], [FontSize], [FontName], [Color]," & _
                                 " [CaptionCustom], [FontOption], [Image], [ButtonIndex], [ObjectID]," & _
                                 " [ImageAlignment], [FontColor], [HQID], [DBTimeStamp] FROM [TaskpadButtons] WHERE [ID] = @ID"

    Try

      '//---create connection and command
      Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)

        cmdSelect.CommandTimeout = 15
        '//---add parameters
        cmdSelect.Parameters.AddWithValue("@ID", intID)

        '//---Bind data to table adaptor
        Using sdaAdaptor As New SqlClient.SqlDataAdapter(cmdSelect)

          '//---Instantiate table in data set, to populate with rows.
          Dim dtTable As New clsDtTaskpadButtons
          '//---populate table.
          sdaAdaptor.Fill(dtTable)

          ' The table holds the rows with this ID. It is empty, not Nothing, when none match.
          Return dtTable

        End Using

      End Using

    Catch thrEx As Threading.ThreadAbortException
      Throw
    Catch excEx As Exception
      Throw New ApplicationException("clsDbTaskpadButtons.GetDataTable: Error retrieving data from table ""TaskpadButtons"": " & excEx.Message, excEx)
    End Try

    Return Nothing

  End Function

  ''' <summary>
  ''' Retrieves rows from table "TaskpadButtons", based on primary key(s), catering for sorting.
  ''' </summary>
  ''' <param name="strOrderBy">Order by condition</param>
  ''' <param name="scConnection">SQL Connection</param>
  ''' <param name="stTransaction">SQL Transaction</param>
  ''' <param name="intID">Parameter of type Int32</param>
  ''' <returns>Populated instance of <see cref="clsDtTaskpadButtons" />.</returns>
  Friend Overloads Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction,
   ByVal intID As Integer) As clsDtTaskpadButtons

    '//---SELECT string
    Dim strSQL As String = "SELECT [ID], [TaskpadID], [Type], [FontSize], [FontName], [Color]," & _
                                 " [CaptionCustom], [FontOption], [Image], [ButtonIndex], [ObjectID]," & _
                                 " [ImageAlignment], [FontColor], [HQID], [DBTimeStamp] FROM [TaskpadButtons] WHERE [ID] = @ID" & _
                                 " ORDER BY "

    Try

      ' The sort only orders rows that share the given ID. A refused condition is still reported
      ' even when the ID matches nothing.
      strSQL &= CheckOrderBy(strOrderBy)

      '//---create connection and command
      Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)

        cmdSelect.CommandTimeout = 15
        '//---add parameters
        cmdSelect.Parameters.AddWithValue("@ID", intID)

        '//---Bind data to table adaptor
        Using sdaAdaptor As New SqlClient.SqlDataAdapter(cmdSelect)

          '//---Instantiate table in data set, to populate with rows.
          Dim dtTable As New clsDtTaskpadButtons
          '//---populate table.
          sdaAdaptor.Fill(dtTable)

          Return dtTable

        End Using

      End Using

    Catch thrEx As Threading.ThreadAbortException
      Throw
    Catch excEx As Exception
      Throw New ApplicationException("clsDbTaskpadButtons.GetDataTable: Error retrieving data from table ""TaskpadButtons"": " & excEx.Message, excEx)
    End Try

    Return Nothing

  End Function

  ''' <summary>
  ''' Retrieves entire table "TaskpadButtons".
  ''' </summary>
  ''' <param name="scConnection">SQL Connection</param>
  ''' <param name="stTransaction">SQL Transaction</param>
  ''' <returns>Populated instance of <see cref="clsDsTaskpadButtons" />.</returns>
  Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction) As clsDsTaskpadButtons

    '//---SELECT string
    Dim strSQL As String = "SELECT [ID], [TaskpadID], [Type], [FontSize], [FontName], [Color]," & _
                                 " [CaptionCustom], [FontOption], [Image], [ButtonIndex], [ObjectID]," & _
                                 " [ImageAlignment], [FontColor], [HQID], [DBTimeStamp] FROM [TaskpadButtons]"

    Try

      '//---create connection and command
      Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)

        cmdSelect.CommandTimeout = 15
        '//---Bind data to table adaptor
        Using sdaAdaptor As New SqlClient.SqlDataAdapter(cmdSelect)

          '//---Instantiate data set
          Dim dsSet As New clsDsTaskpadButtons
          '//---populate table.
          sdaAdaptor.Fill(dsSet, "TaskpadButtons")

          ' Rows go into the set's table named "TaskpadButtons". Fill creates a table of that name
          ' if the set has none.
          Return dsSet

        End Using

      End Using

    Catch thrEx As Threading.ThreadAbortException
      Throw
    Catch excEx As Exception
      Throw New ApplicationException("clsDbTaskpadButtons.GetDataSet: Error retrieving data from table ""TaskpadButtons"": " & excEx.Message, excEx)
    End Try

    Return Nothing

  End Function

End Class
