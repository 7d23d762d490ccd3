' Reads rows of the PoleDisplayMessage table into either a typed table or a typed dataset,
' optionally filtered and sorted. Each method builds the same fourteen-column SELECT. It then adds
' a WHERE clause, taken either from caller-supplied SqlParameters, whose names double as column
' names, or from a fixed ID. The Sort variants also append ORDER BY text, which CheckOrderByClause
' must accept first. The query runs on a new connection from Settings.RmsConnectionString with a
' 15-second timeout, and a SqlDataAdapter fills a new result object. Apart from thread aborts,
' every failure reaches the caller wrapped in an ApplicationException that keeps the original as
' its inner exception.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbPoleDisplayMessage

#Region " GetDataTable Methods "

   ''' <summary>
   ''' Requires an exact match on every parameter, joined with AND. With no arguments the ParamArray
   ''' is empty, no WHERE is added and the whole table is returned. A call such as GetDataTable(5)
   ''' binds to the Integer overload further down instead, since an Integer is not a SqlParameter.
   ''' </summary>
   Friend Shared Function GetDataTable(ByVal ParamArray aspParams As SqlParameter()) As clsDtPoleDisplayMessage
      Try

         ' Generate a WHERE clause using the parameters specified
         Dim lstWhereClause As New List(Of String)
         ' The same column list is repeated in every method of this file, so a column change has
         ' to be made in each copy.
         Dim strSQL As String = "SELECT [ID], [Description], [MessageLine1], [EffectLine1], [UpdateRateLine1], [DateAndTimeLine1], [ScrollChangeSizeLine1], [MessageLine2], [EffectLine2], [UpdateRateLine2], [DateAndTimeLine2], [ScrollChangeSizeLine2], [DBTimeStamp], [StoreID]" & _
          " FROM [PoleDisplayMessage]"

         For Each prmParam As SqlParameter In aspParams
            ' The name must carry the leading '@' because it is used twice: as the placeholder in
            ' the SQL and, with the '@' removed, as the column name. A name without it is rejected
            ' here, before any connection is opened.
            If Not prmParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prmParam.ParameterName)
            ' A parameter named "@StoreID" becomes the condition "[StoreID] = @StoreID". Trim
            ' removes '@' from both ends of the name, and the brackets let a column name that is a
            ' SQL keyword still parse.
            lstWhereClause.Add("[" & prmParam.ParameterName.Trim("@"c) & "] = " & prmParam.ParameterName)
         Next
         ' Two parameters, @StoreID then @ID, give " WHERE [StoreID] = @StoreID AND [ID] = @ID",
         ' with conditions in the order the parameters were passed.
         If lstWhereClause.Count > 0 Then strSQL &= " WHERE " & Join(lstWhereClause.ToArray, " AND ")

         ' Get table data using built-in ExecuteReader
         Using conData As New SqlConnection(Settings.RmsConnectionString)
            ' The connection is opened before the adapter runs, so Fill uses it as it is and
            ' leaves it open rather than opening and closing one of its own.
            conData.Open()
            Using cmdData As New SqlCommand(strSQL, conData)
               cmdData.CommandTimeout = 15 ' seconds
               ' The same SqlParameter objects that named the columns now supply the values, so
               ' each placeholder in the WHERE text has exactly one matching parameter.
               cmdData.Parameters.AddRange(aspParams)
               Using dadData As New SqlDataAdapter(cmdData)
                  GetDataTable = New clsDtPoleDisplayMessage
                  ' Fill adds the returned rows to the new table assigned to the function's own
                  ' name, which is what the function returns. If no rows match, the result is an
                  ' empty table, not Nothing.
                  dadData.Fill(GetDataTable)
               End Using
            End Using
            ' Disposal at the end of the Using block also closes the connection, so it is still
            ' released when an exception skips this line.
            conData.Close()
         End Using

      Catch ex As System.Threading.ThreadAbortException
         ' Rethrown unchanged so that a thread abort is not turned into an ApplicationException by
         ' the handler below.
         Throw
      Catch ex As Exception
         ' Wraps every other failure, including a rejected parameter name from the loop above. The
         ' original exception is kept as InnerException, and its message is appended to this one.
         Throw New ApplicationException("clsDbPoleDisplayMessage.GetDataTable: Error retrieving data from table ""PoleDisplayMessage"": " & ex.Message, ex)
      End Try
   End Function

   ''' <summary>
   ''' Filters the same way as GetDataTable with parameters, plus caller-supplied ORDER BY text.
   ''' Nothing or blank text leaves the rows in whatever order the server returns.
   ''' </summary>
   Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal ParamArray aspParams As SqlParameter()) As clsDtPoleDisplayMessage
      Try

         ' Generate a WHERE clause using the parameters specified
         Dim lstWhereClause As New List(Of String)
         Dim strSQL As String = "SELECT [ID], [Description], [MessageLine1], [EffectLine1], [UpdateRateLine1], [DateAndTimeLine1], [ScrollChangeSizeLine1], [MessageLine2], [EffectLine2], [UpdateRateLine2], [DateAndTimeLine2], [ScrollChangeSizeLine2], [DBTimeStamp], [StoreID]" & _
          " FROM [PoleDisplayMessage]"

         For Each prmParam As SqlParameter In aspParams
            If Not prmParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prmParam.ParameterName)
            lstWhereClause.Add("[" & prmParam.ParameterName.Trim("@"c) & "] = " & prmParam.ParameterName)
         Next
         If lstWhereClause.Count > 0 Then strSQL &= " WHERE " & Join(lstWhereClause.ToArray, " AND ")
         ' Throws ApplicationException for text it rejects. The Catch below then wraps that in a
         ' second ApplicationException, so callers find the specific reason in InnerException.
         CheckOrderByClause(strOrderBy)
         ' For example, "[Description] DESC, ID" passes the check and yields "... ORDER BY
         ' [Description] DESC, ID". Text of only spaces also passes the check but trims to empty,
         ' so nothing is appended.
         If If(strOrderBy, "").Trim() <> "" Then strSQL &= " ORDER BY " & strOrderBy

         ' Get table data using built-in ExecuteReader
         Using conData As New SqlConnection(Settings.RmsConnectionString)
            conData.Open()
            Using cmdData As New SqlCommand(strSQL, conData)
               cmdData.CommandTimeout = 15 ' seconds
               cmdData.Parameters.AddRange(aspParams)
               Using dadData As New SqlDataAdapter(cmdData)
                  GetDataTableSort = New clsDtPoleDisplayMessage
                  dadData.Fill(GetDataTableSort)
               End Using
            End Using
            conData.Close()
         End Using

      Catch ex As System.Threading.ThreadAbortException
         Throw
      Catch ex As Exception
         Throw New ApplicationException("clsDbPoleDisplayMessage.GetDataTable: Error retrieving data from table ""PoleDisplayMessage"": " & ex.Message, ex)
      End Try
   End Function

   ''' <summary>
   ''' Works like GetDataTable with parameters, except that string-valued parameters are matched
   ''' with LIKE. The caller must put any wildcards in the value itself, since nothing here adds
   ''' '%'.
   ''' </summary>
   Friend Shared Function GetDataTableLike(ByVal ParamArray aspParams As SqlParameter()) As clsDtPoleDisplayMessage
      Try

         ' Generate a WHERE clause using the parameters specified
         Dim lstWhereClause As New List(Of String)
         Dim strSQL As String = "SELECT [ID], [Description], [MessageLine1], [EffectLine1], [UpdateRateLine1], [DateAndTimeLine1], [ScrollChangeSizeLine1], [MessageLine2], [EffectLine2], [UpdateRateLine2], [DateAndTimeLine2], [ScrollChangeSizeLine2], [DBTimeStamp], [StoreID]" & _
          " FROM [PoleDisplayMessage]"

         For Each prmParam As SqlParameter In aspParams
            If Not prmParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prmParam.ParameterName)
            ' The test uses the runtime type of Value, so a string stored as Object still counts.
            ' Nothing or DBNull.Value is not a String and takes the "=" branch.
            If TypeOf prmParam.Value Is String Then  ' For String comparisons, use LIKE
               ' An @Description value of "Sale%" gives "[Description] LIKE @Description" and
               ' matches descriptions that start with "Sale". Besides '%', the characters '_' and
               ' '[' in the value also act as LIKE pattern characters.
               lstWhereClause.Add("[" & prmParam.ParameterName.Trim("@"c) & "] LIKE " & prmParam.ParameterName)
            Else
               ' Numbers, dates and other non-string values keep exact matching; for example, an
               ' Integer @ID gives "[ID] = @ID".
               lstWhereClause.Add("[" & prmParam.ParameterName.Trim("@"c) & "] = " & prmParam.ParameterName)
            End If
         Next
         If lstWhereClause.Count > 0 Then strSQL &= " WHERE " & Join(lstWhereClause.ToArray, " AND ")

         ' Get table data using built-in ExecuteReader
         Using conData As New SqlConnection(Settings.RmsConnectionString)
            conData.Open()
            Using cmdData As New SqlCommand(strSQL, conData)
               cmdData.CommandTimeout = 15 ' seconds
               cmdData.Parameters.AddRange(aspParams)
               Using dadData As New SqlDataAdapter(cmdData)
                  GetDataTableLike = New clsDtPoleDisplayMessage
                  dadData.Fill(GetDataTableLike)
               End Using
            End Using
            conData.Close()
         End Using

      Catch ex As System.Threading.ThreadAbortException
         Throw
      Catch ex As Exception
         Throw New ApplicationException("clsDbPoleDisplayMessage.GetDataTable: Error retrieving data from table ""PoleDisplayMessage"": " & ex.Message, ex)
      End Try
   End Function

   ''' <summary>
   ''' Combines the LIKE filtering of GetDataTableLike with the ORDER BY handling of
   ''' GetDataTableSort. The WHERE text comes first and ORDER BY after it, the order SQL requires.
   ''' </summary>
   Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams As SqlParameter()) As clsDtPoleDisplayMessage
      Try

         ' Generate a WHERE clause using the parameters specified
         Dim lstWhereClause As New List(Of String)
         Dim strSQL As String = "SELECT [ID], [Description], [MessageLine1], [EffectLine1], [UpdateRateLine1], [DateAndTimeLine1], [ScrollChangeSizeLine1], [MessageLine2], [EffectLine2], [UpdateRateLine2], [DateAndTimeLine2], [ScrollChangeSizeLine2], [DBTimeStamp], [StoreID]" & _
          " FROM [PoleDisplayMessage]"

         For Each prmParam As SqlParameter In aspParams
            If Not prmParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prmParam.ParameterName)
            If TypeOf prmParam.Value Is String Then  ' For String comparisons, use LIKE
               lstWhereClause.Add("[" & prmParam.ParameterName.Trim("@"c) & "] LIKE " & prmParam.ParameterName)
            Else
               lstWhereClause.Add("[" & prmParam.ParameterName.Trim("@"c) & "] = " & prmParam.ParameterName)
            End If
         Next
         If lstWhereClause.Count > 0 Then strSQL &= " WHERE " & Join(lstWhereClause.ToArray, " AND ")
         ' The check runs after the WHERE text is built, but nothing has touched the database yet.
         ' A rejected clause therefore still fails before any connection is opened.
         CheckOrderByClause(strOrderBy)
         If If(strOrderBy, "").Trim() <> "" Then strSQL &= " ORDER BY " & strOrderBy

         ' Get table data using built-in ExecuteReader
         Using conData As New SqlConnection(Settings.RmsConnectionString)
            conData.Open()
            Using cmdData As New SqlCommand(strSQL, conData)
               cmdData.CommandTimeout = 15 ' seconds
               cmdData.Parameters.AddRange(aspParams)
               Using dadData As New SqlDataAdapter(cmdData)
                  GetDataTableLikeSort = New clsDtPoleDisplayMessage
                  dadData.Fill(GetDataTableLikeSort)
               End Using
            End Using
            conData.Close()
         End Using

      Catch ex As System.Threading.ThreadAbortException
         Throw
      Catch ex As Exception
         Throw New ApplicationException("clsDbPoleDisplayMessage.GetDataTable: Error retrieving data from table ""PoleDisplayMessage"": " & ex.Message, ex)
      End Try
   End Function

   ''' <summary>
   ''' Fetches by ID alone, and the WHERE text is fixed, so no column name comes from the caller. If
   ''' no row has that ID, the table comes back empty.
   ''' </summary>
   Friend Shared Function GetDataTable(ByVal intID As Integer) As clsDtPoleDisplayMessage
      Try

         ' Construct SQL Select statement
         Dim strSQL As String = "SELECT [ID], [Description], [MessageLine1], [EffectLine1], [UpdateRateLine1], [DateAndTimeLine1], [ScrollChangeSizeLine1], [MessageLine2], [EffectLine2], [UpdateRateLine2], [DateAndTimeLine2], [ScrollChangeSizeLine2], [DBTimeStamp], [StoreID]" & _
          " FROM [PoleDisplayMessage] WHERE [ID] = @ID"

         ' Get table data using built-in ExecuteReader
         Using conData As New SqlConnection(Settings.RmsConnectionString)
            conData.Open()
            Using cmdData As New SqlCommand(strSQL, conData)
               cmdData.CommandTimeout = 15 ' seconds
               ' AddWithValue takes the SQL type from the Integer argument, so @ID is sent as an
               ' int.
               cmdData.Parameters.AddWithValue("@ID", intID)
               Using dadData As New SqlDataAdapter(cmdData)
                  GetDataTable = New clsDtPoleDisplayMessage
                  dadData.Fill(GetDataTable)
               End Using
            End Using
            conData.Close()
         End Using

      Catch ex As System.Threading.ThreadAbortException
         Throw
      Catch ex As Exception
         Throw New ApplicationException("clsDbPoleDisplayMessage.GetDataTable: Error retrieving data from table ""PoleDisplayMessage"": " & ex.Message, ex)
      End Try
   End Function

   ''' <summary>
   ''' Integer-ID version of GetDataTableSort. A call with a string and an Integer binds here rather
   ''' than to the SqlParameter overload.
   ''' </summary>
   Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDtPoleDisplayMessage
      Try

         ' Construct SQL Select statement
         CheckOrderByClause(strOrderBy)
         Dim strSQL As String = "SELECT [ID], [Description], [MessageLine1], [EffectLine1], [UpdateRateLine1], [DateAndTimeLine1], [ScrollChangeSizeLine1], [MessageLine2], [EffectLine2], [UpdateRateLine2], [DateAndTimeLine2], [ScrollChangeSizeLine2], [DBTimeStamp], [StoreID]" & _
          " FROM [PoleDisplayMessage] WHERE [ID] = @ID"
         ' The ORDER BY is appended after the fixed "WHERE [ID] = @ID" and was validated before
         ' the SQL string was built.
         If If(strOrderBy, "").Trim() <> "" Then strSQL &= " ORDER BY " & strOrderBy

         ' Get table data using built-in ExecuteReader
         Using conData As New SqlConnection(Settings.RmsConnectionString)
            conData.Open()
            Using cmdData As New SqlCommand(strSQL, conData)
               cmdData.CommandTimeout = 15 ' seconds
               cmdData.Parameters.AddWithValue("@ID", intID)
               Using dadData As New SqlDataAdapter(cmdData)
                  GetDataTableSort = New clsDtPoleDisplayMessage
                  dadData.Fill(GetDataTableSort)
               End Using
            End Using
            conData.Close()
         End Using

      Catch ex As System.Threading.ThreadAbortException
         Throw
      Catch ex As Exception
         Throw New ApplicationException("clsDbPoleDisplayMessage.GetDataTable: Error retrieving data from table ""PoleDisplayMessage"": " & ex.Message, ex)
      End Try
   End Function

#End Region ' GetDataTable Methods

#Region " GetDataSet Methods "

   ''' <summary>
   ''' Returns every row, unfiltered, in a typed dataset rather than a typed table.
   ''' </summary>
   Friend Shared Function GetDataSet() As clsDsPoleDisplayMessage
      Try

         ' Construct SQL Select statement
         Dim strSQL As String = "SELECT [ID], [Description], [MessageLine1], [EffectLine1], [UpdateRateLine1], [DateAndTimeLine1], [ScrollChangeSizeLine1], [MessageLine2], [EffectLine2], [UpdateRateLine2], [DateAndTimeLine2], [ScrollChangeSizeLine2], [DBTimeStamp], [StoreID]" & _
          " FROM [PoleDisplayMessage]"

         ' Get table data using built-in ExecuteReader
         Using conData As New SqlConnection(Settings.RmsConnectionString)
            conData.Open()
            Using cmdData As New SqlCommand(strSQL, conData)
               cmdData.CommandTimeout = 15 ' seconds
               Using dadData As New SqlDataAdapter(cmdData)
                  GetDataSet = New clsDsPoleDisplayMessage
                  ' The name passed to Fill is the dataset table that receives the rows. The
                  ' adapter uses an existing table of that name or creates one, so readers look
                  ' the rows up under "PoleDisplayMessage".
                  dadData.Fill(GetDataSet, "PoleDisplayMessage")
               End Using
            End Using
            conData.Close()
         End Using

      Catch ex As System.Threading.ThreadAbortException
         Throw
      Catch ex As Exception
         Throw New ApplicationException("clsDbPoleDisplayMessage.GetDataSet: Error retrieving data from table ""PoleDisplayMessage"": " & ex.Message, ex)
      End Try
   End Function

   ''' <summary>
   ''' Loads the whole table into the dataset, sorted by the validated ORDER BY text. A call with
   ''' only a string binds here rather than to the ParamArray overload below.
   ''' </summary>
   Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsPoleDisplayMessage
      Try

         ' Construct SQL Select statement
         CheckOrderByClause(strOrderBy)
         Dim strSQL As String = "SELECT [ID], [Description], [MessageLine1], [EffectLine1], [UpdateRateLine1], [DateAndTimeLine1], [ScrollChangeSizeLine1], [MessageLine2], [EffectLine2], [UpdateRateLine2], [DateAndTimeLine2], [ScrollChangeSizeLine2], [DBTimeStamp], [StoreID]" & _
          " FROM [PoleDisplayMessage]"
         ' Nothing or blank text skips ORDER BY, so this behaves like GetDataSet without
         ' arguments.
         If If(strOrderBy, "").Trim() <> "" Then strSQL &= " ORDER BY " & strOrderBy

         ' Get table data using built-in ExecuteReader
         Using conData As New SqlConnection(Settings.RmsConnectionString)
            conData.Open()
            Using cmdData As New SqlCommand(strSQL, conData)
               cmdData.CommandTimeout = 15 ' seconds
               Using dadData As New SqlDataAdapter(cmdData)
                  GetDataSetSort = New clsDsPoleDisplayMessage
                  dadData.Fill(GetDataSetSort, "PoleDisplayMessage")
               End Using
            End Using
            conData.Close()
         End Using

      Catch ex As System.Threading.ThreadAbortException
         Throw
      Catch ex As Exception
         Throw New ApplicationException("clsDbPoleDisplayMessage.GetDataSet: Error retrieving data from table ""PoleDisplayMessage"": " & ex.Message, ex)
      End Try
   End Function

   ''' <summary>
   ''' Dataset counterpart of GetDataTable with parameters: exact-match conditions joined with AND.
   ''' GetDataSet() with no arguments binds to the parameterless overload above, not to this one.
   ''' </summary>
   Friend Shared Function GetDataSet(ByVal ParamArray aspParams As SqlParameter()) As clsDsPoleDisplayMessage
      Try

         ' Generate a WHERE clause using the parameters specified
         Dim lstWhereClause As New List(Of String)
         Dim strSQL As String = "SELECT [ID], [Description], [MessageLine1], [EffectLine1], [UpdateRateLine1], [DateAndTimeLine1], [ScrollChangeSizeLine1], [MessageLine2], [EffectLine2], [UpdateRateLine2], [DateAndTimeLine2], [ScrollChangeSizeLine2], [DBTimeStamp], [StoreID]" & _
          " FROM [PoleDisplayMessage]"

         For Each prmParam As SqlParameter In aspParams
            If Not prmParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prmParam.ParameterName)
            lstWhereClause.Add("[" & prmParam.ParameterName.Trim("@"c) & "] = " & prmParam.ParameterName)
         Next
         If lstWhereClause.Count > 0 Then strSQL &= " WHERE " & Join(lstWhereClause.ToArray, " AND ")

         ' Get dataset using built-in ExecuteReader
         Using conData As New SqlConnection(Settings.RmsConnectionString)
            conData.Open()
            Using cmdData As New SqlCommand(strSQL, conData)
               cmdData.CommandTimeout = 15 ' seconds
               cmdData.Parameters.AddRange(aspParams)
               Using dadData As New SqlDataAdapter(cmdData)
                  GetDataSet = New clsDsPoleDisplayMessage
                  ' Uses the same dataset table name as the other dataset methods, so callers read
                  ' results the same way whichever overload filled them.
                  dadData.Fill(GetDataSet, "PoleDisplayMessage")
               End Using
            End Using
            conData.Close()
         End Using

      Catch ex As System.Threading.ThreadAbortException
         Throw
      Catch ex As Exception
         Throw New ApplicationException("clsDbPoleDisplayMessage.GetDataSet: Error retrieving data from table ""PoleDisplayMessage"": " & ex.Message, ex)
      End Try
   End Function

   ''' <summary>
   ''' Dataset counterpart of GetDataTableSort. Both the parameter-name check and CheckOrderByClause
   ''' run before the connection is opened.
   ''' </summary>
   Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal ParamArray aspParams As SqlParameter()) As clsDsPoleDisplayMessage
      Try

         ' Generate a WHERE clause using the parameters specified
         Dim lstWhereClause As New List(Of String)
         Dim strSQL As String = "SELECT [ID], [Description], [MessageLine1], [EffectLine1], [UpdateRateLine1], [DateAndTimeLine1], [ScrollChangeSizeLine1], [MessageLine2], [EffectLine2], [UpdateRateLine2], [DateAndTimeLine2], [ScrollChangeSizeLine2], [DBTimeStamp], [StoreID]" & _
          " FROM [PoleDisplayMessage]"

         For Each prmParam As SqlParameter In aspParams
            If Not prmParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & prmParam.ParameterName)
            lstWhereClause.Add("[" & prmParam.ParameterName.Trim("@"c) & "] = " & prmParam.ParameterName)
         Next
         If lstWhereClause.Count > 0 Then strSQL &= " WHERE " & Join(lstWhereClause.ToArray, " AND ")
         CheckOrderByClause(strOrderBy)
         If If(strOrderBy, "").Trim() <> "" Then strSQL &= " ORDER BY " & strOrderBy

         ' Get dataset using built-in ExecuteReader
         Using conData As New SqlConnection(Settings.RmsConnectionString)
            conData.Open()
            Using cmdData As New SqlCommand(strSQL, conData)
               cmdData.CommandTimeout = 15 ' seconds
               cmdData.Parameters.AddRange(aspParams)
               Using dadData As New SqlDataAdapter(cmdData)
                  GetDataSetSort = New clsDsPoleDisplayMessage
                  dadData.Fill(GetDataSetSort, "PoleDisplayMessage")
               End Using
            End Using
            conData.Close()
         End Using

      Catch ex As System.Threading.ThreadAbortException
         Throw
      Catch ex As Exception
         Throw New ApplicationException("clsDbPoleDisplayMessage.GetDataSet: Error retrieving data from table ""PoleDisplayMessage"": " & ex.Message, ex)
      End Try
   End Function

#End Region ' GetDataSet Methods

   ' Only column names, brackets, commas, dots and sort keywords may appear in an ORDER BY clause
   Private Shared Sub CheckOrderByClause(ByVal strOrderBy As String)
      ' Nothing passes unchecked; the callers leave ORDER BY out when the clause is empty.
      If strOrderBy Is Nothing Then Return
      ' This first pass rejects any character outside letters, digits, white space and "[],._",
      ' such as ';', '(' or a quote, before the pattern is tried.
      For Each chrValue As Char In strOrderBy
         ' Char.IsLetterOrDigit accepts letters and digits from any script, not only ASCII, so
         ' such names pass this step and are then judged by the pattern.
         If Not (Char.IsLetterOrDigit(chrValue) OrElse Char.IsWhiteSpace(chrValue) OrElse "[],._".IndexOf(chrValue) >= 0) Then
            Throw New ApplicationException("Invalid character in ORDER BY clause: " & strOrderBy)
         End If
      Next
      ' Each comma-separated item is one plain, bracketed or dotted column name, optionally followed by ASC or DESC.
      If Not System.Text.RegularExpressions.Regex.IsMatch(strOrderBy, "^\s*((\[[\w\s]+\]|\w+)(\.(\[[\w\s]+\]|\w+))*(\s+(ASC|DESC))?\s*(,\s*(\[[\w\s]+\]|\w+)(\.(\[[\w\s]+\]|\w+))*(\s+(ASC|DESC))?\s*)*)?$", System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
         Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
      End If
   End Sub

End Class
