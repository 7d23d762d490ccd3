' Reads rows of the ReasonCode table into the typed clsDtReasonCode table and its clsDrReasonCode
' rows, through a family of shared select methods that differ only in how they build the WHERE and
' ORDER BY clauses. Each method opens its own connection from Settings.RmsConnectionString, runs
' one command with a 15-second timeout, fills a new typed table through an SqlDataAdapter, and
' closes the connection before returning. Row methods return the first filled row or Nothing, and
' table methods return the whole table. Filters come from an integer ID or from caller-built
' SqlParameters whose names double as column names, and sort text passes through CheckOrderBy
' before it is appended.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbReasonCode

#Region " Select Methods "

#Region " GetDataRow "

   ''' <summary>
   ''' Reads the whole table but keeps only its first row. With no ORDER BY, the server decides
   ''' which row comes first. Returns Nothing when the table is empty.
   ''' </summary>
   Friend Shared Function GetDataRow() As clsDrReasonCode
      Dim drReasonCode As clsDrReasonCode = Nothing

      Try
         Const cstrSqlSelectAllFrom As String = "SELECT [ID], [HQID], [Code], [Description], [DBTimeStamp], [Type], [StartDate], [EndDate] FROM [ReasonCode]"

         Using cnn As New SqlConnection(Settings.RmsConnectionString)
            cnn.Open()
            Using cmd As New SqlCommand(cstrSqlSelectAllFrom, cnn)
               ' CommandTimeout is in seconds. A query running past 15 seconds raises an
               ' SqlException, which the general Catch below wraps.
               cmd.CommandTimeout = 15
               Using adp As New SqlDataAdapter(cmd)
                  Using dt As New clsDtReasonCode
                     adp.Fill(dt)
                     ' The DirectCast relies on clsDtReasonCode producing clsDrReasonCode rows; if
                     ' it did not, the cast would throw and reach the caller as the wrapped
                     ' ApplicationException.
                     If dt.Rows.Count > 0 Then drReasonCode = DirectCast(dt.Rows(0), clsDrReasonCode)
                  End Using
               End Using
            End Using
            cnn.Close()
         End Using

      Catch ex As Threading.ThreadAbortException
         ' ThreadAbortException is rethrown as it is so it never gets wrapped. Every other
         ' failure, such as opening the connection, a timeout or an SQL error, becomes an
         ' ApplicationException naming the method and table, with the original as InnerException.
         Throw
      Catch ex As Exception
         Throw New ApplicationException("clsDbReasonCode.GetDataRow: Error retrieving data from table ""ReasonCode"": " & ex.Message, ex)
      End Try

      Return drReasonCode
   End Function

   Friend Shared Function GetDataRow(ParamArray aspParams() As SqlParameter) As clsDrReasonCode
      Dim drReasonCode As clsDrReasonCode = Nothing

      Try
         Dim alsParamList As New List(Of String)

         Const cstrSqlSelectAllFrom As String = "SELECT [ID], [HQID], [Code], [Description], [DBTimeStamp], [Type], [StartDate], [EndDate] FROM [ReasonCode]"
         Dim strSql As String = cstrSqlSelectAllFrom

         For Each spParam As SqlParameter In aspParams
            ' A name without the leading '@' is refused before any SQL is sent. Because this check
            ' sits inside the Try, the caller sees it wrapped in the general ApplicationException
            ' like any database error.
            If Not spParam.ParameterName.StartsWith("@"c) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

            ' Trim removes '@' from both ends, so only the bare column name goes between the
            ' brackets. That name must match a real ReasonCode column, or the server rejects the
            ' query.
            alsParamList.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
         Next

         If (alsParamList.Count > 0) Then
            ' Join puts " AND " only between items, so a single parameter gives one condition with
            ' no dangling connector.
            strSql &= " WHERE " & Join(alsParamList.ToArray, " AND ")
         End If

         Using cnn As New SqlConnection(Settings.RmsConnectionString)
            cnn.Open()
            Using cmd As New SqlCommand(strSql, cnn)
               cmd.CommandTimeout = 15
               ' AddRange attaches the caller's own SqlParameter objects to this command. ADO.NET
               ' will not add a parameter that already belongs to another command's collection, so
               ' the same instances may not be accepted by a later call.
               cmd.Parameters.AddRange(aspParams)
               Using adp As New SqlDataAdapter(cmd)
                  Using dt As New clsDtReasonCode
                     adp.Fill(dt)
                     If dt.Rows.Count > 0 Then drReasonCode = DirectCast(dt.Rows(0), clsDrReasonCode)
                  End Using
               End Using
            End Using
            cnn.Close()
         End Using

      Catch ex As Threading.ThreadAbortException
         Throw
      Catch ex As Exception
         Throw New ApplicationException("clsDbReasonCode.GetDataRow: Error retrieving data from table ""ReasonCode"": " & ex.Message, ex)
      End Try

      Return drReasonCode
   End Function

   ''' <summary>
   ''' Works like the parameter form of GetDataRow, except that string-valued parameters are
   ''' compared with LIKE. The caller therefore puts any % or _ wildcards into the value itself, and
   ''' other value types still use =.
   ''' </summary>
   Friend Shared Function GetDataRowLike(ParamArray aspParams() As SqlParameter) As clsDrReasonCode
      Dim drReasonCode As clsDrReasonCode = Nothing

      Try
         Dim alsParamList As New List(Of String)

         Const cstrSqlSelectAllFrom As String = "SELECT [ID], [HQID], [Code], [Description], [DBTimeStamp], [Type], [StartDate], [EndDate] FROM [ReasonCode]"
         Dim strSql As String = cstrSqlSelectAllFrom

         For Each spParam As SqlParameter In aspParams
            If Not spParam.ParameterName.StartsWith("@"c) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

            ' The test is on the .NET type of Value, not on the column's SQL type. A string value
            ' gets LIKE even against a numeric column, and a Nothing value is not a String, so it
            ' gets =. For example, @Code = "RET%" and @Type = 2 give WHERE [Code] LIKE @Code AND
            ' [Type] = @Type.
            If TypeOf spParam.Value Is String Then
               alsParamList.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
            Else
               alsParamList.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            End If
         Next

         If (alsParamList.Count > 0) Then
            strSql &= " WHERE " & Join(alsParamList.ToArray, " AND ")
         End If

         Using cnn As New SqlConnection(Settings.RmsConnectionString)
            cnn.Open()
            Using cmd As New SqlCommand(strSql, cnn)
               cmd.CommandTimeout = 15
               cmd.Parameters.AddRange(aspParams)
               Using adp As New SqlDataAdapter(cmd)
                  Using dt As New clsDtReasonCode
                     adp.Fill(dt)
                     If dt.Rows.Count > 0 Then drReasonCode = DirectCast(dt.Rows(0), clsDrReasonCode)
                  End Using
               End Using
            End Using
            cnn.Close()
         End Using

      Catch ex As Threading.ThreadAbortException
         Throw
      Catch ex As Exception
         Throw New ApplicationException("clsDbReasonCode.GetDataRow: Error retrieving data from table ""ReasonCode"": " & ex.Message, ex)
      End Try

      Return drReasonCode
   End Function

   ''' <summary>
   ''' Looks up by ID through a fixed parameterized query. Returns the first matching row, or
   ''' Nothing when no row has that ID.
   ''' </summary>
   Friend Shared Function GetDataRow(intID As Integer) As clsDrReasonCode
      Dim drReasonCode As clsDrReasonCode = Nothing

      Try
         Const cstrSqlSelectAllFrom As String = "SELECT [ID], [HQID], [Code], [Description], [DBTimeStamp], [Type], [StartDate], [EndDate] FROM [ReasonCode] WHERE [ID] = @ID"

         Using cnn As New SqlConnection(Settings.RmsConnectionString)
            cnn.Open()
            Using cmd As New SqlCommand(cstrSqlSelectAllFrom, cnn)
               cmd.CommandTimeout = 15
               ' AddWithValue infers an int SQL parameter from the Integer argument, so no type is
               ' set by hand.
               cmd.Parameters.AddWithValue("@ID", intID)
               Using adp As New SqlDataAdapter(cmd)
                  Using dt As New clsDtReasonCode
                     adp.Fill(dt)
                     If dt.Rows.Count > 0 Then drReasonCode = DirectCast(dt.Rows(0), clsDrReasonCode)
                  End Using
               End Using
            End Using
            cnn.Close()
         End Using

      Catch ex As Threading.ThreadAbortException
         Throw
      Catch ex As Exception
         Throw New ApplicationException("clsDbReasonCode.GetDataRow: Error retrieving data from table ""ReasonCode"": " & ex.Message, ex)
      End Try

      Return drReasonCode
   End Function

#End Region

#Region " GetDataTable "

   ''' <summary>
   ''' Returns every ReasonCode row in a new typed table that the caller then owns. Unlike the row
   ''' methods, this table is not in a Using block, because it is the result. No rows gives an empty
   ''' table, not Nothing.
   ''' </summary>
   Friend Shared Function GetDataTable() As clsDtReasonCode
      Dim dt As clsDtReasonCode

      Try
         Const cstrSqlSelectAll As String = "SELECT [ID], [HQID], [Code], [Description], [DBTimeStamp], [Type], [StartDate], [EndDate] " & _
                                            "FROM [ReasonCode]"

         Using cnn As New SqlConnection(Settings.RmsConnectionString)
            cnn.Open()
            Using cmd As New SqlCommand(cstrSqlSelectAll, cnn)
               cmd.CommandTimeout = 15
               Using adp As New SqlDataAdapter(cmd)
                  ' The table is created only inside the Try. If anything fails, the method throws
                  ' before reaching Return, so a caller never receives a half-filled table.
                  dt = New clsDtReasonCode
                  adp.Fill(dt)
               End Using
            End Using
            cnn.Close()
         End Using

      Catch ex As Threading.ThreadAbortException
         Throw
      Catch ex As Exception
         Throw New ApplicationException("clsDbReasonCode.GetDataTable: Error retrieving data from table ""ReasonCode"": " & ex.Message, ex)
      End Try

      Return dt
   End Function

   ''' <summary>
   ''' The constant already ends in "ORDER BY ", so strOrderBy is appended as raw SQL text once
   ''' CheckOrderBy accepts it. It cannot go in as a parameter, because it names columns rather than
   ''' supplying values.
   ''' </summary>
   Friend Shared Function GetDataTableSort(strOrderBy As String) As clsDtReasonCode
      Dim dt As clsDtReasonCode

      Try
         Const cstrSqlSelectAll As String = "SELECT [ID], [HQID], [Code], [Description], [DBTimeStamp], [Type], [StartDate], [EndDate] " & _
                                            "FROM [ReasonCode] " & _
                                            "ORDER BY "
         ' An empty or Nothing sort passes the check but leaves nothing after ORDER BY. The server
         ' rejects that statement, so the call fails with the wrapped ApplicationException.
         CheckOrderBy(strOrderBy)
         Dim strSql As String = cstrSqlSelectAll & strOrderBy

         Using cnn As New SqlConnection(Settings.RmsConnectionString)
            cnn.Open()
            Using cmd As New SqlCommand(strSql, cnn)
               cmd.CommandTimeout = 15
               Using adp As New SqlDataAdapter(cmd)
                  dt = New clsDtReasonCode
                  adp.Fill(dt)
               End Using
            End Using
            cnn.Close()
         End Using

      Catch ex As Threading.ThreadAbortException
         Throw
      Catch ex As Exception
         Throw New ApplicationException("clsDbReasonCode.GetDataTable: Error retrieving data from table ""ReasonCode"": " & ex.Message, ex)
      End Try

      Return dt
   End Function

   ''' <summary>
   ''' Table form of the equality filter. It builds the WHERE clause exactly as the parameter
   ''' GetDataRow does, but returns all matching rows instead of the first.
   ''' </summary>
   Friend Shared Function GetDataTable(ParamArray aspParams() As SqlParameter) As clsDtReasonCode
      Dim dt As clsDtReasonCode

      Try
         Dim alsParamList As New List(Of String)

         Const cstrSqlSelectAll As String = "SELECT [ID], [HQID], [Code], [Description], [DBTimeStamp], [Type], [StartDate], [EndDate] " & _
                                            "FROM [ReasonCode]"
         Dim strSql As String = cstrSqlSelectAll

         For Each spParam As SqlParameter In aspParams
            If Not spParam.ParameterName.StartsWith("@"c) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

            alsParamList.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
         Next

         If (alsParamList.Count > 0) Then
            strSql &= " WHERE " & Join(alsParamList.ToArray, " AND ")
         End If

         Using cnn As New SqlConnection(Settings.RmsConnectionString)
            cnn.Open()
            Using cmd As New SqlCommand(strSql, cnn)
               cmd.CommandTimeout = 15
               cmd.Parameters.AddRange(aspParams)
               Using adp As New SqlDataAdapter(cmd)
                  dt = New clsDtReasonCode
                  adp.Fill(dt)
               End Using
            End Using
            cnn.Close()
         End Using

      Catch ex As Threading.ThreadAbortException
         Throw
      Catch ex As Exception
         Throw New ApplicationException("clsDbReasonCode.GetDataTable: Error retrieving data from table ""ReasonCode"": " & ex.Message, ex)
      End Try

      Return dt
   End Function

   ''' <summary>
   ''' Builds the equality WHERE first and appends ORDER BY after it, because SQL requires that
   ''' clause order.
   ''' </summary>
   Friend Shared Function GetDataTableSort(strOrderBy As String, ParamArray aspParams() As SqlParameter) As clsDtReasonCode
      Dim dt As clsDtReasonCode

      Try
         Dim alsParamList As New List(Of String)

         Const cstrSqlSelectAll As String = "SELECT [ID], [HQID], [Code], [Description], [DBTimeStamp], [Type], [StartDate], [EndDate] " & _
                                            "FROM [ReasonCode]"
         Dim strSql As String = cstrSqlSelectAll

         For Each spParam As SqlParameter In aspParams
            If Not spParam.ParameterName.StartsWith("@"c) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

            alsParamList.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
         Next

         If (alsParamList.Count > 0) Then
            strSql &= " WHERE " & Join(alsParamList.ToArray, " AND ")
         End If
         ' The sort is checked after the WHERE text is built but before the connection opens, so a
         ' bad sort fails without a trip to the server. For example, @Type with "[Code] DESC"
         ' yields WHERE [Type] = @Type ORDER BY [Code] DESC.
         CheckOrderBy(strOrderBy)
         strSql &= " ORDER BY " & strOrderBy

         Using cnn As New SqlConnection(Settings.RmsConnectionString)
            cnn.Open()
            Using cmd As New SqlCommand(strSql, cnn)
               cmd.CommandTimeout = 15
               cmd.Parameters.AddRange(aspParams)
               Using adp As New SqlDataAdapter(cmd)
                  dt = New clsDtReasonCode
                  adp.Fill(dt)
               End Using
            End Using
            cnn.Close()
         End Using

      Catch ex As Threading.ThreadAbortException
         Throw
      Catch ex As Exception
         Throw New ApplicationException("clsDbReasonCode.GetDataTable: Error retrieving data from table ""ReasonCode"": " & ex.Message, ex)
      End Try

      Return dt
   End Function

   ''' <summary>
   ''' Returns all rows that match a mix of LIKE conditions (for string values) and = conditions
   ''' (for other values), joined by AND. No parameters returns the whole table.
   ''' </summary>
   Friend Shared Function GetDataTableLike(ParamArray aspParams() As SqlParameter) As clsDtReasonCode
      Dim dt As clsDtReasonCode

      Try
         Dim alsParamList As New List(Of String)

         Const cstrSqlSelectAll As String = "SELECT [ID], [HQID], [Code], [Description], [DBTimeStamp], [Type], [StartDate], [EndDate] " & _
                                            "FROM [ReasonCode]"
         Dim strSql As String = cstrSqlSelectAll

         For Each spParam As SqlParameter In aspParams
            If Not spParam.ParameterName.StartsWith("@"c) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

            If TypeOf spParam.Value Is String Then
               alsParamList.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
            Else
               alsParamList.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            End If
         Next

         If (alsParamList.Count > 0) Then
            strSql &= " WHERE " & Join(alsParamList.ToArray, " AND ")
         End If

         Using cnn As New SqlConnection(Settings.RmsConnectionString)
            cnn.Open()
            Using cmd As New SqlCommand(strSql, cnn)
               cmd.CommandTimeout = 15
               cmd.Parameters.AddRange(aspParams)
               Using adp As New SqlDataAdapter(cmd)
                  dt = New clsDtReasonCode
                  adp.Fill(dt)
               End Using
            End Using
            cnn.Close()
         End Using

      Catch ex As Threading.ThreadAbortException
         Throw
      Catch ex As Exception
         Throw New ApplicationException("clsDbReasonCode.GetDataTable: Error retrieving data from table ""ReasonCode"": " & ex.Message, ex)
      End Try

      Return dt
   End Function

   ''' <summary>
   ''' Combines the LIKE/equality WHERE of GetDataTableLike with the checked ORDER BY of the sort
   ''' methods.
   ''' </summary>
   Friend Shared Function GetDataTableLikeSort(strOrderBy As String, ParamArray aspParams() As SqlParameter) As clsDtReasonCode
      Dim dt As clsDtReasonCode

      Try
         Dim alsParamList As New List(Of String)

         Const cstrSqlSelectAll As String = "SELECT [ID], [HQID], [Code], [Description], [DBTimeStamp], [Type], [StartDate], [EndDate] " & _
                                            "FROM [ReasonCode]"
         Dim strSql As String = cstrSqlSelectAll

         For Each spParam As SqlParameter In aspParams
            If Not spParam.ParameterName.StartsWith("@"c) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)

            If TypeOf spParam.Value Is String Then
               alsParamList.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
            Else
               alsParamList.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            End If
         Next

         If (alsParamList.Count > 0) Then
            strSql &= " WHERE " & Join(alsParamList.ToArray, " AND ")
         End If
         CheckOrderBy(strOrderBy)
         ' For example, @Description = "%damaged%" with "StartDate DESC" yields WHERE
         ' [Description] LIKE @Description ORDER BY StartDate DESC.
         strSql &= " ORDER BY " & strOrderBy

         Using cnn As New SqlConnection(Settings.RmsConnectionString)
            cnn.Open()
            Using cmd As New SqlCommand(strSql, cnn)
               cmd.CommandTimeout = 15
               cmd.Parameters.AddRange(aspParams)
               Using adp As New SqlDataAdapter(cmd)
                  dt = New clsDtReasonCode
                  adp.Fill(dt)
               End Using
            End Using
            cnn.Close()
         End Using

      Catch ex As Threading.ThreadAbortException
         Throw
      Catch ex As Exception
         Throw New ApplicationException("clsDbReasonCode.GetDataTable: Error retrieving data from table ""ReasonCode"": " & ex.Message, ex)
      End Try

      Return dt
   End Function

   ''' <summary>
   ''' Returns the rows whose ID equals intID as a table. An unmatched ID gives an empty table
   ''' rather than Nothing, unlike GetDataRow(intID).
   ''' </summary>
   Friend Shared Function GetDataTable(intID As Integer) As clsDtReasonCode
      Dim dt As clsDtReasonCode

      Try
         Const cstrSqlSelectAll As String = "SELECT [ID], [HQID], [Code], [Description], [DBTimeStamp], [Type], [StartDate], [EndDate] " & _
                                            "FROM [ReasonCode] " & _
                                            "WHERE [ID] = @ID"

         Using cnn As New SqlConnection(Settings.RmsConnectionString)
            cnn.Open()
            Using cmd As New SqlCommand(cstrSqlSelectAll, cnn)
               cmd.CommandTimeout = 15
               cmd.Parameters.AddWithValue("@ID", intID)
               Using adp As New SqlDataAdapter(cmd)
                  dt = New clsDtReasonCode
                  adp.Fill(dt)
               End Using
            End Using
            cnn.Close()
         End Using

      Catch ex As Threading.ThreadAbortException
         Throw
      Catch ex As Exception
         Throw New ApplicationException("clsDbReasonCode.GetDataTable: Error retrieving data from table ""ReasonCode"": " & ex.Message, ex)
      End Try

      Return dt
   End Function

   ''' <summary>
   ''' ID filter plus checked sort. The constant places WHERE before "ORDER BY ", so the appended
   ''' sort text always ends the statement.
   ''' </summary>
   Friend Shared Function GetDataTableSort(strOrderBy As String, intID As Integer) As clsDtReasonCode
      Dim dt As clsDtReasonCode

      Try
         Const cstrSqlSelectAll As String = "SELECT [ID], [HQID], [Code], [Description], [DBTimeStamp], [Type], [StartDate], [EndDate] " & _
                                            "FROM [ReasonCode] " & _
                                            "WHERE [ID] = @ID " & _
                                            "ORDER BY "
         CheckOrderBy(strOrderBy)
         Dim strSql As String = cstrSqlSelectAll & strOrderBy

         Using cnn As New SqlConnection(Settings.RmsConnectionString)
            cnn.Open()
            Using cmd As New SqlCommand(strSql, cnn)
               cmd.CommandTimeout = 15
               cmd.Parameters.AddWithValue("@ID", intID)
               Using adp As New SqlDataAdapter(cmd)
                  dt = New clsDtReasonCode
                  adp.Fill(dt)
               End Using
            End Using
            cnn.Close()
         End Using

      Catch ex As Threading.ThreadAbortException
         Throw
      Catch ex As Exception
         Throw New ApplicationException("clsDbReasonCode.GetDataTable: Error retrieving data from table ""ReasonCode"": " & ex.Message, ex)
      End Try

      Return dt
   End Function

#End Region

#End Region

   ' Only column names, brackets, commas, dots and ASC/DESC may form a sort clause.
#If False Then
   ''' <summary>
   ''' Accepts the sort text only when the whole string, anchored at both ends, matches the pattern,
   ''' and IgnoreCase lets "asc" or "Desc" through. A bracketed name may hold only word characters
   ''' and spaces, so "[Start-Date]" is rejected, and semicolons, quotes and parentheses match no
   ''' part of the pattern.
   ''' </summary>
   Private Shared Sub CheckOrderBy(strOrderBy As String)
      ' Each comma-separated item is a column name, plain or in brackets and optionally dotted,
      ' followed by an optional ASC or DESC. This allows "[Code] DESC, ReasonCode.ID". A Nothing
      ' value is checked as an empty string.
      If Not Text.RegularExpressions.Regex.IsMatch(If(strOrderBy, ""), "^\s*(?:(?:\[[\w\s]+\]|\w+)(?:\.(?:\[[\w\s]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w\s]+\]|\w+)(?:\.(?:\[[\w\s]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$", Text.RegularExpressions.RegexOptions.IgnoreCase) Then
         ' Because this is thrown inside the calling method's Try, the caller receives it wrapped
         ' in that method's ApplicationException. This text is repeated in the outer message and
         ' kept as the InnerException.
         Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
      End If
   End Sub
#End If

End Class
