' Reads rows of the TaskpadButtons table into a new clsDsTaskpadButtons, deletes rows by ID, and
' finds a row in a table that is already loaded. The filtered readers build the WHERE clause from
' the parameters themselves: each SqlParameter name, minus its "@", becomes a column name, the
' clauses are joined with AND, and the same parameters are bound to the command. The Like variants
' compare string values with LIKE and all other values with =, and the Sort variants add the
' caller's ORDER BY text. Every reader runs on the caller's connection and transaction, and only
' the one-argument Delete opens its own connection. ThreadAbortException passes through unchanged;
' every other error is wrapped in an ApplicationException that keeps the original as its inner
' exception.
Option Strict On
Option Explicit On

Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbTaskpadButtons

#Region " Public Methods "

  ''' <summary>
  ''' Returns every row, sorted. strOrderBy is appended after ORDER BY as literal SQL text rather
  ''' than bound as a parameter, so it must be a valid ORDER BY list such as "[ButtonIndex], [ID]".
  ''' </summary>
  Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDsTaskpadButtons
    Try
      Dim strSQL As String = "SELECT [ID], [TaskpadID], [Type], [FontSize], [FontName], [Color], [CaptionCustom], [FontOption], [Image], " & _
       "[ButtonIndex], [ObjectID], [ImageAlignment], [FontColor], [HQID], [DBTimeStamp] FROM [TaskpadButtons] ORDER BY " & strOrderBy

      ' Passing stTransaction enlists the command in the caller's transaction. SqlClient requires
      ' this when the connection has a pending local transaction, and Nothing is accepted when
      ' there is none.
      Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
        ' Every command in this class uses the same 15-second timeout.
        cmdSelect.CommandTimeout = 15
        Using daAdapter As New SqlClient.SqlDataAdapter(cmdSelect)
          Dim dsDataSet As New clsDsTaskpadButtons
          ' Naming the source table maps the result onto the dataset's "TaskpadButtons" table.
          ' Without the name, Fill would create a new table called "Table".
          daAdapter.Fill(dsDataSet, "TaskpadButtons")
          Return dsDataSet
        End Using
      End Using

    Catch err As Threading.ThreadAbortException
      ' Rethrowing keeps a thread abort from being disguised as a data error. Only other
      ' exceptions are wrapped below.
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbTaskpadButtons.GetDataSet: Error retrieving data from table ""TaskpadButtons"": " & ex.Message, ex)
    End Try
  End Function

  Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsTaskpadButtons
    Try
      Dim lstWhereClauses As New List(Of String)
      Dim strSQL As String = "SELECT [ID], [TaskpadID], [Type], [FontSize], [FontName], [Color], [CaptionCustom], [FontOption], [Image], " & _
       "[ButtonIndex], [ObjectID], [ImageAlignment], [FontColor], [HQID], [DBTimeStamp] FROM [TaskpadButtons]"

      For Each spParam As SqlClient.SqlParameter In aspParams
        ' The name serves as both the SQL placeholder and, once the "@" is removed, the column
        ' name. Without the "@" the placeholder would not match the bound parameter, so such names
        ' are rejected before any SQL runs.
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        ' Trim removes "@" from both ends, so "@ID" becomes "[ID]". Column names are not checked
        ' here; an unknown name fails only when the query executes and is then wrapped below.
        lstWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
      Next
      ' Join here is Visual Basic's Strings.Join. An empty list leaves the SELECT unfiltered.
      If lstWhereClauses.Count > 0 Then strSQL &= " WHERE " & Join(lstWhereClauses.ToArray, " AND ")

      Using cmdSelect As New SqlCommand(strSQL, scConnection, stTransaction)
        cmdSelect.CommandTimeout = 15
        ' The caller's own SqlParameter instances are attached, and their names must match the
        ' placeholders built above.
        cmdSelect.Parameters.AddRange(aspParams)
        Using daAdapter As New SqlDataAdapter(cmdSelect)
          Dim dsDataSet As New clsDsTaskpadButtons
          daAdapter.Fill(dsDataSet, "TaskpadButtons")
          Return dsDataSet
        End Using
      End Using

    Catch err As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbTaskpadButtons.GetDataSet: Error retrieving data from table ""TaskpadButtons"": " & ex.Message, ex)
    End Try
  End Function

  Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsTaskpadButtons
    Try
      Dim lstWhereClauses As New List(Of String)
      Dim strSQL As String = "SELECT [ID], [TaskpadID], [Type], [FontSize], [FontName], [Color], [CaptionCustom], [FontOption], [Image], " & _
       "[ButtonIndex], [ObjectID], [ImageAlignment], [FontColor], [HQID], [DBTimeStamp] FROM [TaskpadButtons]"

      For Each spParam As SqlClient.SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        lstWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
      Next
      If lstWhereClauses.Count > 0 Then strSQL &= " WHERE " & Join(lstWhereClauses.ToArray, " AND ")

      ' ORDER BY is added after the WHERE clause because SQL requires that order. strOrderBy is
      ' inserted as literal text here too.
      strSQL &= " ORDER BY " & strOrderBy

      Using cmdSelect As New SqlCommand(strSQL, scConnection, stTransaction)
        cmdSelect.CommandTimeout = 15
        cmdSelect.Parameters.AddRange(aspParams)
        Using daAdapter As New SqlDataAdapter(cmdSelect)
          Dim dsDataSet As New clsDsTaskpadButtons
          daAdapter.Fill(dsDataSet, "TaskpadButtons")
          Return dsDataSet
        End Using
      End Using

    Catch err As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbTaskpadButtons.GetDataSet: Error retrieving data from table ""TaskpadButtons"": " & ex.Message, ex)
    End Try
  End Function

  ''' <summary>
  ''' Works like the equality GetDataSet, except that string values are matched as patterns.
  ''' </summary>
  Friend Shared Function GetDataSetLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsTaskpadButtons
    Try
      Dim lstWhereClauses As New List(Of String)
      Dim strSQL As String = "SELECT [ID], [TaskpadID], [Type], [FontSize], [FontName], [Color], [CaptionCustom], [FontOption], [Image], " & _
       "[ButtonIndex], [ObjectID], [ImageAlignment], [FontColor], [HQID], [DBTimeStamp] FROM [TaskpadButtons]"

      For Each spParam As SqlClient.SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        ' A string value selects LIKE, so the caller supplies any wildcards: "@FontName" = "Ar%"
        ' matches names that start with "Ar". Characters such as "_" and "[" in the value also act
        ' as pattern characters. Non-string values still use =.
        If TypeOf spParam.Value Is String Then
          lstWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
        Else
          lstWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
        End If
      Next
      If lstWhereClauses.Count > 0 Then strSQL &= " WHERE " & Join(lstWhereClauses.ToArray, " AND ")

      Using cmdSelect As New SqlCommand(strSQL, scConnection, stTransaction)
        cmdSelect.CommandTimeout = 15
        cmdSelect.Parameters.AddRange(aspParams)
        Using daAdapter As New SqlDataAdapter(cmdSelect)
          Dim dsDataSet As New clsDsTaskpadButtons
          daAdapter.Fill(dsDataSet, "TaskpadButtons")
          Return dsDataSet
        End Using
      End Using

    Catch err As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbTaskpadButtons.GetDataSet: Error retrieving data from table ""TaskpadButtons"": " & ex.Message, ex)
    End Try
  End Function

  ''' <summary>
  ''' Pattern filtering as in GetDataSetLike, followed by the caller's ORDER BY text.
  ''' </summary>
  Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsTaskpadButtons
    Try
      Dim lstWhereClauses As New List(Of String)
      Dim strSQL As String = "SELECT [ID], [TaskpadID], [Type], [FontSize], [FontName], [Color], [CaptionCustom], [FontOption], [Image], " & _
       "[ButtonIndex], [ObjectID], [ImageAlignment], [FontColor], [HQID], [DBTimeStamp] FROM [TaskpadButtons]"

      For Each spParam As SqlClient.SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        If TypeOf spParam.Value Is String Then
          lstWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
        Else
          lstWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
        End If
      Next
      ' The clause list is built exactly as in GetDataSetLike, so an empty parameter list still
      ' gives a sorted, unfiltered result.
      If lstWhereClauses.Count > 0 Then strSQL &= " WHERE " & Join(lstWhereClauses.ToArray, " AND ")

      ' The sort text follows the WHERE clause, or follows FROM directly when there are no
      ' filters.
      strSQL &= " ORDER BY " & strOrderBy

      Using cmdSelect As New SqlCommand(strSQL, scConnection, stTransaction)
        cmdSelect.CommandTimeout = 15
        cmdSelect.Parameters.AddRange(aspParams)
        Using daAdapter As New SqlDataAdapter(cmdSelect)
          Dim dsDataSet As New clsDsTaskpadButtons
          daAdapter.Fill(dsDataSet, "TaskpadButtons")
          Return dsDataSet
        End Using
      End Using

    Catch err As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbTaskpadButtons.GetDataSet: Error retrieving data from table ""TaskpadButtons"": " & ex.Message, ex)
    End Try
  End Function

  ''' <summary>
  ''' Returns a dataset that holds the rows whose ID equals intID. When nothing matches, the
  ''' "TaskpadButtons" table is empty rather than Nothing.
  ''' </summary>
  Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDsTaskpadButtons

    Try
      Const strSQL As String = "SELECT [ID], [TaskpadID], [Type], [FontSize], [FontName], [Color], [CaptionCustom], [FontOption], [Image], " & _
       "[ButtonIndex], [ObjectID], [ImageAlignment], [FontColor], [HQID], [DBTimeStamp] FROM [TaskpadButtons] WHERE [ID] = @ID"

      Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
        cmdSelect.CommandTimeout = 15
        ' AddWithValue infers the parameter type from the Integer argument, so @ID is sent as an
        ' int.
        cmdSelect.Parameters.AddWithValue("@ID", intID)
        Using daAdapter As New SqlClient.SqlDataAdapter(cmdSelect)
          Dim dsDataSet As New clsDsTaskpadButtons
          daAdapter.Fill(dsDataSet, "TaskpadButtons")
          Return dsDataSet
        End Using
      End Using

    Catch err As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbTaskpadButtons.GetDataSet: Error retrieving data from table ""TaskpadButtons"": " & ex.Message, ex)
    End Try
  End Function


  ''' <summary>
  ''' Runs the same query as GetDataSet(intID) and also returns a whole dataset, not a single row,
  ''' so the caller must read the row from the table. Only the prefix of the error message differs.
  ''' </summary>
  Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer) As clsDsTaskpadButtons
    Try
      Const strSQL As String = "SELECT [ID], [TaskpadID], [Type], [FontSize], [FontName], [Color], [CaptionCustom], [FontOption], [Image], " & _
       "[ButtonIndex], [ObjectID], [ImageAlignment], [FontColor], [HQID], [DBTimeStamp] FROM [TaskpadButtons] WHERE [ID] = @ID"

      Using cmdSelect As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
        cmdSelect.CommandTimeout = 15
        cmdSelect.Parameters.AddWithValue("@ID", intID)
        Using daAdapter As New SqlClient.SqlDataAdapter(cmdSelect)
          Dim dsDataSet As New clsDsTaskpadButtons
          daAdapter.Fill(dsDataSet, "TaskpadButtons")
          Return dsDataSet
        End Using
      End Using

    Catch err As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbTaskpadButtons.GetRecord: Error retrieving data from table ""TaskpadButtons"": " & ex.Message, ex)
    End Try
  End Function

  ''' <summary>
  ''' Builds the same equality filter as GetDataSet. Nothing limits the result to one row: every
  ''' matching row is returned.
  ''' </summary>
  Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsTaskpadButtons
    Try
      Dim lstWhereClauses As New List(Of String)
      Dim strSQL As String = "SELECT [ID], [TaskpadID], [Type], [FontSize], [FontName], [Color], [CaptionCustom], [FontOption], [Image], " & _
       "[ButtonIndex], [ObjectID], [ImageAlignment], [FontColor], [HQID], [DBTimeStamp] FROM [TaskpadButtons]"

      For Each spParam As SqlClient.SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        lstWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
      Next
      If lstWhereClauses.Count > 0 Then strSQL &= " WHERE " & Join(lstWhereClauses.ToArray, " AND ")

      Using cmdSelect As New SqlCommand(strSQL, scConnection, stTransaction)
        cmdSelect.CommandTimeout = 15
        cmdSelect.Parameters.AddRange(aspParams)
        Using daAdapter As New SqlDataAdapter(cmdSelect)
          Dim dsDataSet As New clsDsTaskpadButtons
          daAdapter.Fill(dsDataSet, "TaskpadButtons")
          Return dsDataSet
        End Using
      End Using

    Catch err As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbTaskpadButtons.GetRecord: Error retrieving data from table ""TaskpadButtons"": " & ex.Message, ex)
    End Try
  End Function

  ''' <summary>
  ''' Same pattern matching as GetDataSetLike, with the error prefix "GetRecord".
  ''' </summary>
  Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsTaskpadButtons
    Try
      Dim lstWhereClauses As New List(Of String)
      Dim strSQL As String = "SELECT [ID], [TaskpadID], [Type], [FontSize], [FontName], [Color], [CaptionCustom], [FontOption], [Image], " & _
       "[ButtonIndex], [ObjectID], [ImageAlignment], [FontColor], [HQID], [DBTimeStamp] FROM [TaskpadButtons]"

      For Each spParam As SqlClient.SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        ' String values use LIKE and all other values use =, as in the other Like methods.
        If TypeOf spParam.Value Is String Then
          lstWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
        Else
          lstWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
        End If
      Next
      If lstWhereClauses.Count > 0 Then strSQL &= " WHERE " & Join(lstWhereClauses.ToArray, " AND ")

      Using cmdSelect As New SqlCommand(strSQL, scConnection, stTransaction)
        cmdSelect.CommandTimeout = 15
        cmdSelect.Parameters.AddRange(aspParams)
        Using daAdapter As New SqlDataAdapter(cmdSelect)
          Dim dsDataSet As New clsDsTaskpadButtons
          daAdapter.Fill(dsDataSet, "TaskpadButtons")
          Return dsDataSet
        End Using
      End Using

    Catch err As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbTaskpadButtons.GetRecord: Error retrieving data from table ""TaskpadButtons"": " & ex.Message, ex)
    End Try
  End Function


#Region " Delete Row Methods "

  ''' <summary>
  ''' Opens a private connection from Settings.RmsConnectionString with no transaction, so the
  ''' delete takes effect on its own and cannot be rolled back with other work. If no row has this
  ''' ID, nothing is deleted and no error is raised, because the affected-row count is discarded.
  ''' </summary>
  Friend Shared Sub Delete(ByVal intID As Integer)
    Try
      Const strSQL As String = "DELETE FROM [TaskpadButtons] WHERE [ID] = @ID"

      ' The Using block disposes the connection even if the delete throws, so the explicit Close
      ' below runs only on success.
      Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
        scConnection.Open()
        Using cmdDelete As New SqlClient.SqlCommand(strSQL, scConnection)
          cmdDelete.CommandTimeout = 15
          cmdDelete.Parameters.AddWithValue("@ID", intID)
          cmdDelete.ExecuteNonQuery()
        End Using
        scConnection.Close()
      End Using

    Catch err As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbTaskpadButtons.Delete: Error deleting data from table ""TaskpadButtons"": " & ex.Message, ex)
    End Try
  End Sub

  ''' <summary>
  ''' The caller supplies an open connection. No transaction is set on the command, so if the
  ''' connection has a pending local transaction SqlClient rejects this command; use the
  ''' three-argument overload in that case.
  ''' </summary>
  Friend Shared Sub Delete(ByVal scConnection As SqlConnection, ByVal intID As Integer)
    Try
      Const strSQL As String = "DELETE FROM [TaskpadButtons] WHERE [ID] = @ID"

      Using cmdDelete As New SqlClient.SqlCommand(strSQL, scConnection)
        cmdDelete.CommandTimeout = 15
        cmdDelete.Parameters.AddWithValue("@ID", intID)
        cmdDelete.ExecuteNonQuery()
      End Using

    Catch err As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbTaskpadButtons.Delete: Error deleting data from table ""TaskpadButtons"": " & ex.Message, ex)
    End Try
  End Sub

  ''' <summary>
  ''' Runs the delete inside the caller's transaction. Commit or rollback, and so whether the row is
  ''' finally removed, is left to the caller.
  ''' </summary>
  Friend Shared Sub Delete(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer)
    Try
      Const strSQL As String = "DELETE FROM [TaskpadButtons] WHERE [ID] = @ID"

      Using cmdDelete As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
        cmdDelete.CommandTimeout = 15
        cmdDelete.Parameters.AddWithValue("@ID", intID)
        cmdDelete.ExecuteNonQuery()
      End Using

    Catch err As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbTaskpadButtons.Delete: Error deleting data from table ""TaskpadButtons"": " & ex.Message, ex)
    End Try
  End Sub


#End Region

#Region " Dataset Lookup Methods "

  Friend Shared Function LookupDataRowFromTable(ByVal dtTable As clsDtTaskpadButtons, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrTaskpadButtons
    Dim lstWhereClauses As New List(Of String)
    Try
      For Each spParam As SqlClient.SqlParameter In aspParams
        ' Substring(1) below removes exactly one leading character, so this check is what makes
        ' that character "@".
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        ElseIf TypeOf spParam.Value Is String Then
          ' Single quotes are doubled because a quoted literal in a DataColumn expression ends at
          ' a lone quote.
          lstWhereClauses.Add(spParam.ParameterName.Substring(1) & " = '" & CStr(spParam.Value).Replace("'", "''") & "'")
        ElseIf TypeOf spParam.Value Is Boolean Then
          ' CStr turns a Boolean into "True" or "False", so the column is compared with that
          ' quoted text.
          lstWhereClauses.Add(spParam.ParameterName.Substring(1) & " = '" & CStr(CBool(spParam.Value)) & "'")
        ElseIf TypeOf spParam.Value Is Date Then
          ' A date literal in a DataColumn expression must be wrapped in "#", and the invariant
          ' culture keeps its format independent of the user's locale.
          lstWhereClauses.Add(String.Format(Globalization.CultureInfo.InvariantCulture.DateTimeFormat, spParam.ParameterName.Substring(1) & " = #{0}#", spParam.Value))
        ElseIf IsNumeric(spParam.Value) Then
          ' Invariant number formatting writes 1.5 as "1.5" and not "1,5", which the expression
          ' parser would misread.
          lstWhereClauses.Add(String.Format(Globalization.CultureInfo.InvariantCulture.NumberFormat, spParam.ParameterName.Substring(1) & " = {0}", spParam.Value))
        Else
          ' A value of any type not handled above cannot be turned into an expression, so it is
          ' rejected with its type name.
          Throw New ApplicationException("Cannot select by data type '" & spParam.Value.GetType.ToString & "' on field [" & spParam.ParameterName.Substring(1) & "]")
        End If
      Next

      ' With no parameters the filter is an empty string, and Select then returns every row, so
      ' the first row of the table comes back.
      Dim selRows() As clsDrTaskpadButtons = DirectCast(dtTable.Select(String.Join(" AND ", lstWhereClauses.ToArray)), clsDrTaskpadButtons())
      ' No match returns Nothing instead of throwing. When several rows match, only the first one
      ' in Select's order is returned.
      If selRows Is Nothing OrElse selRows.Length = 0 Then
        Return Nothing
      Else
        Return selRows(0)
      End If

    Catch err As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbTaskpadButtons.LookupDataRowFromTable: Error filtering data in table ""TaskpadButtons"": " & ex.Message, ex)
    End Try
  End Function

#End Region

#End Region

End Class
