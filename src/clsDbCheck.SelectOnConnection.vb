' Reads rows of the Check table over a caller-supplied SqlConnection and returns them as a single
' typed row, a typed table or a typed DataSet. Each query method starts from the same fixed column
' list. It optionally adds a WHERE clause built from validated parameter names and an ORDER BY
' clause checked by IsSafeOrderByClause. It then sets a 15-second timeout and fills the result
' through a SqlDataAdapter, which opens a closed connection and closes it again afterwards but
' leaves an already open one open. Thread aborts pass through unchanged, and any other failure
' surfaces as an ApplicationException holding the original as its inner exception.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbCheck

#Region " Custom Code "

#Region " Typed Select Methods - Single Record (DataRow)"

  ''' <summary>
  ''' Returns the first row whose ID matches, cast to the typed row class. When the query returns no
  ''' rows the function reaches its end without a Return and yields Nothing, so callers must test
  ''' for Nothing rather than expect an exception.
  ''' </summary>
  Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDrCheck

    Const strSQL As String = "SELECT [ID], [LookupCode], [AccountName], [StatusCode], [DBTimeStamp], [StoreID] FROM [Check] WHERE [ID] = @ID"

    Try
      Using scCommand As New SqlCommand(strSQL, scConnection)
        With scCommand
          ' The timeout is in seconds; a query running longer raises a SqlException, which the
          ' general catch below wraps.
          .CommandTimeout = 15
          ' The ID travels as a parameter value whose SQL type AddWithValue infers from the
          ' Integer, so it is never spliced into the command text.
          .Parameters.AddWithValue("@ID", intID)

          Using adpCheck As New SqlDataAdapter(scCommand)
            Using dtCheck As New clsDtCheck
              adpCheck.Fill(dtCheck)

              ' Only the first row is taken; any further rows returned by the query are ignored.
              If dtCheck.Rows.Count > 0 Then Return DirectCast(dtCheck.Rows(0), clsDrCheck)
            End Using
          End Using

        End With
      End Using
    Catch ex As Threading.ThreadAbortException
      ' Rethrowing here keeps a thread abort out of the general handler below, so it is not
      ' wrapped or renamed.
      Throw
    Catch ex As Exception
      ' The message names the method and table and appends the original message, and the original
      ' exception is kept as InnerException so its stack trace and SQL error details survive.
      Throw New ApplicationException("clsDbCheck.GetDataRow: Error retrieving data from table ""Check"": " & ex.Message, ex)
    End Try

  End Function

#End Region

#Region " Typed Select Methods - Full DataTable "

  ''' <summary>
  ''' Returns every row of the table, unfiltered and unsorted; an empty table yields an empty
  ''' clsDtCheck rather than Nothing.
  ''' </summary>
  Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection) As clsDtCheck

    Const strSQL As String = "SELECT [ID], [LookupCode], [AccountName], [StatusCode], [DBTimeStamp], [StoreID] FROM [Check]"

    Try
      Using scCommand As New SqlCommand(strSQL, scConnection)
        With scCommand
          .CommandTimeout = 15

          Using adpCheck As New SqlDataAdapter(scCommand)
            ' A new table is created on every call and is not disposed here, so the caller owns
            ' what is returned.
            Dim dt As New clsDtCheck
            adpCheck.Fill(dt)

            Return dt
          End Using

        End With
      End Using
    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbCheck.GetDataTable: Error retrieving data from table ""Check"": " & ex.Message, ex)
    End Try

  End Function

  ''' <summary>
  ''' Same query as the unfiltered GetDataTable with a caller-supplied ORDER BY appended. Because
  ''' that clause is concatenated into the SQL text rather than passed as a parameter, it is checked
  ''' by IsSafeOrderByClause first.
  ''' </summary>
  Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDtCheck

    Const strSQL As String = "SELECT [ID], [LookupCode], [AccountName], [StatusCode], [DBTimeStamp], [StoreID] FROM [Check] ORDER BY "

    Try
      ' Null, empty or non-matching text is rejected before any command is created. The exception
      ' is caught below and rewrapped, so callers see it as the inner exception of the general
      ' retrieval error. For example "AccountName DESC" passes and "AccountName; DELETE" fails.
      If Not IsSafeOrderByClause(strOrderBy) Then Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)

      ' The validated clause follows the constant's trailing "ORDER BY " directly, so no extra
      ' space is needed.
      Using scCommand As New SqlCommand(strSQL & strOrderBy, scConnection)
        With scCommand
          .CommandTimeout = 15

          Using adpCheck As New SqlDataAdapter(scCommand)
            Dim dt As New clsDtCheck
            adpCheck.Fill(dt)

            Return dt
          End Using

        End With
      End Using
    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbCheck.GetDataTable: Error retrieving data from table ""Check"": " & ex.Message, ex)
    End Try

  End Function

  ''' <summary>
  ''' Builds an equality filter from the parameters themselves: each parameter's name, minus its @,
  ''' is taken as the column to compare. With no parameters the WHERE clause is omitted and every
  ''' row is returned.
  ''' </summary>
  Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtCheck

    Dim lst As New List(Of String)

    Const strSQL As String = "SELECT [ID], [LookupCode], [AccountName], [StatusCode], [DBTimeStamp], [StoreID] FROM [Check]"

    Try
      For Each sp As SqlParameter In aspParams
        ' Checked apart from the pattern below so a missing @ gets its own, clearer message.
        If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
        ' Limiting the name to @ followed only by letters, digits or underscores is what lets it
        ' be pasted into the SQL text as a bracketed column name.
        If Not Regex.IsMatch(sp.ParameterName, "^@\w+$") Then Throw New ApplicationException("Invalid parameter name. Parameter: " & sp.ParameterName)
        ' A parameter named "@StoreID" adds "[StoreID] = @StoreID"; the value itself stays in the
        ' parameter.
        lst.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
      Next

      Dim strWhere As String = ""
      ' Two parameters @StoreID and @StatusCode give " WHERE [StoreID] = @StoreID AND [StatusCode]
      ' = @StatusCode". Conditions are only ever combined with AND.
      If lst.Count > 0 Then strWhere = " WHERE " & Join(lst.ToArray, " AND ")

      Using scCommand As New SqlCommand(strSQL & strWhere, scConnection)
        With scCommand
          .CommandTimeout = 15
          ' The same SqlParameter objects that named the placeholders now supply their values, so
          ' every placeholder in the WHERE text has a matching parameter.
          .Parameters.AddRange(aspParams)

          Using adpCheck As New SqlDataAdapter(scCommand)
            Dim dt As New clsDtCheck
            adpCheck.Fill(dt)

            Return dt
          End Using

        End With
      End Using
    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbCheck.GetDataTable: Error retrieving data from table ""Check"": " & ex.Message, ex)
    End Try

  End Function

  ''' <summary>
  ''' Combines the equality filter of the parameter overload with a validated ORDER BY. The final
  ''' text is the base SELECT, then the WHERE clause if any, then " ORDER BY " and the clause.
  ''' </summary>
  Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtCheck

    Dim lst As New List(Of String)

    Const strSQL As String = "SELECT [ID], [LookupCode], [AccountName], [StatusCode], [DBTimeStamp], [StoreID] FROM [Check]"

    Try
      For Each sp As SqlParameter In aspParams
        If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
        If Not Regex.IsMatch(sp.ParameterName, "^@\w+$") Then Throw New ApplicationException("Invalid parameter name. Parameter: " & sp.ParameterName)
        lst.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
      Next

      Dim strWhere As String = ""
      If lst.Count > 0 Then strWhere = " WHERE " & Join(lst.ToArray, " AND ")

      ' Runs after the WHERE list is built but before the command exists, so a bad sort clause and
      ' a bad parameter name both fail without touching the database.
      If Not IsSafeOrderByClause(strOrderBy) Then Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)

      Using scCommand As New SqlCommand(strSQL & strWhere & " ORDER BY " & strOrderBy, scConnection)
        With scCommand
          .CommandTimeout = 15
          .Parameters.AddRange(aspParams)

          Using adpCheck As New SqlDataAdapter(scCommand)
            Dim dt As New clsDtCheck
            adpCheck.Fill(dt)

            Return dt
          End Using

        End With
      End Using
    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbCheck.GetDataTable: Error retrieving data from table ""Check"": " & ex.Message, ex)
    End Try

  End Function

  ''' <summary>
  ''' Like the parameter overload of GetDataTable, except that parameters holding a String compare
  ''' with LIKE instead of =. The caller supplies any wildcards in the value; a string without % or
  ''' _ behaves as an exact match.
  ''' </summary>
  Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtCheck

    Dim lst As New List(Of String)

    Const strSQL As String = "SELECT [ID], [LookupCode], [AccountName], [StatusCode], [DBTimeStamp], [StoreID] FROM [Check]"

    Try
      For Each sp As SqlParameter In aspParams
        If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
        If Not Regex.IsMatch(sp.ParameterName, "^@\w+$") Then Throw New ApplicationException("Invalid parameter name. Parameter: " & sp.ParameterName)
        ' The operator follows the runtime type of Value. "@AccountName" holding "Sm%" yields
        ' "[AccountName] LIKE @AccountName", while an Integer "@StoreID" still yields "[StoreID] =
        ' @StoreID".
        If TypeOf sp.Value Is String Then
          lst.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
        Else
          ' Non-string values, including Nothing and DBNull, take the equality form.
          lst.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
        End If
      Next

      Dim strWhere As String = ""
      If lst.Count > 0 Then strWhere = " WHERE " & Join(lst.ToArray, " AND ")

      Using scCommand As New SqlCommand(strSQL & strWhere, scConnection)
        With scCommand
          .CommandTimeout = 15
          .Parameters.AddRange(aspParams)

          Using adpCheck As New SqlDataAdapter(scCommand)
            Dim dt As New clsDtCheck
            adpCheck.Fill(dt)

            Return dt
          End Using

        End With
      End Using
    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbCheck.GetDataTable: Error retrieving data from table ""Check"": " & ex.Message, ex)
    End Try

  End Function

  ''' <summary>
  ''' Sorted form of GetDataTableLike: the same per-parameter LIKE or = choice, then a validated
  ''' ORDER BY appended after the WHERE clause.
  ''' </summary>
  Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtCheck

    Dim lst As New List(Of String)

    Const strSQL As String = "SELECT [ID], [LookupCode], [AccountName], [StatusCode], [DBTimeStamp], [StoreID] FROM [Check]"

    Try
      For Each sp As SqlParameter In aspParams
        If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
        If Not Regex.IsMatch(sp.ParameterName, "^@\w+$") Then Throw New ApplicationException("Invalid parameter name. Parameter: " & sp.ParameterName)
        If TypeOf sp.Value Is String Then
          lst.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
        Else
          lst.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
        End If
      Next

      Dim strWhere As String = ""
      If lst.Count > 0 Then strWhere = " WHERE " & Join(lst.ToArray, " AND ")

      If Not IsSafeOrderByClause(strOrderBy) Then Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)

      Using scCommand As New SqlCommand(strSQL & strWhere & " ORDER BY " & strOrderBy, scConnection)
        With scCommand
          .CommandTimeout = 15
          .Parameters.AddRange(aspParams)

          Using adpCheck As New SqlDataAdapter(scCommand)
            Dim dt As New clsDtCheck
            adpCheck.Fill(dt)

            Return dt
          End Using

        End With
      End Using
    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbCheck.GetDataTable: Error retrieving data from table ""Check"": " & ex.Message, ex)
    End Try

  End Function

#End Region

#Region " Alternate Select Methods "

  ''' <summary>
  ''' Returns the rows matching an ID as a table rather than a single row. No match gives an empty
  ''' table, where GetDataRow gives Nothing.
  ''' </summary>
  Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDtCheck

    Const strSQL As String = "SELECT [ID], [LookupCode], [AccountName], [StatusCode], [DBTimeStamp], [StoreID] FROM [Check] WHERE [ID] = @ID"

    Try
      Using scCommand As New SqlCommand(strSQL, scConnection)
        With scCommand
          .CommandTimeout = 15
          .Parameters.AddWithValue("@ID", intID)

          Using adpCheck As New SqlDataAdapter(scCommand)
            Dim dt As New clsDtCheck
            adpCheck.Fill(dt)

            Return dt
          End Using

        End With
      End Using
    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbCheck.GetDataTable: Error retrieving data from table ""Check"": " & ex.Message, ex)
    End Try

  End Function

  ''' <summary>
  ''' Filters by ID, then sorts the result by the validated clause, which is appended to a constant
  ''' already ending in "ORDER BY ".
  ''' </summary>
  Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDtCheck

    Const strSQL As String = "SELECT [ID], [LookupCode], [AccountName], [StatusCode], [DBTimeStamp], [StoreID] FROM [Check] WHERE [ID] = @ID ORDER BY "

    Try
      If Not IsSafeOrderByClause(strOrderBy) Then Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)

      Using scCommand As New SqlCommand(strSQL & strOrderBy, scConnection)
        With scCommand
          .CommandTimeout = 15
          .Parameters.AddWithValue("@ID", intID)

          Using adpCheck As New SqlDataAdapter(scCommand)
            Dim dt As New clsDtCheck
            adpCheck.Fill(dt)

            Return dt
          End Using

        End With
      End Using
    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbCheck.GetDataTable: Error retrieving data from table ""Check"": " & ex.Message, ex)
    End Try

  End Function

#End Region

#Region " Untyped DataSet Methods "

  ''' <summary>
  ''' Fills a clsDsCheck instead of a typed table, so callers reach the rows through the DataSet's
  ''' "Check" table.
  ''' </summary>
  Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection) As clsDsCheck

    Const strSQL As String = "SELECT [ID], [LookupCode], [AccountName], [StatusCode], [DBTimeStamp], [StoreID] FROM [Check]"

    Try
      Using scCommand As New SqlCommand(strSQL, scConnection)
        With scCommand
          .CommandTimeout = 15

          Using adpCheck As New SqlDataAdapter(scCommand)
            Dim ds As New clsDsCheck
            ' Fill with a table name puts the rows into the DataSet table of that name, creating
            ' it if the DataSet does not already define it.
            adpCheck.Fill(ds, "Check")

            Return ds
          End Using

        End With
      End Using
    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbCheck.GetDataSet: Error retrieving data from table ""Check"": " & ex.Message, ex)
    End Try

  End Function

  ''' <summary>
  ''' DataSet counterpart of the sorted GetDataTableSort, with the same ORDER BY validation before
  ''' the command is built.
  ''' </summary>
  Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDsCheck

    Const strSQL As String = "SELECT [ID], [LookupCode], [AccountName], [StatusCode], [DBTimeStamp], [StoreID] FROM [Check] ORDER BY "

    Try
      If Not IsSafeOrderByClause(strOrderBy) Then Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)

      Using scCommand As New SqlCommand(strSQL & strOrderBy, scConnection)
        With scCommand
          .CommandTimeout = 15

          Using adpCheck As New SqlDataAdapter(scCommand)
            Dim ds As New clsDsCheck
            adpCheck.Fill(ds, "Check")

            Return ds
          End Using

        End With
      End Using
    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbCheck.GetDataSet: Error retrieving data from table ""Check"": " & ex.Message, ex)
    End Try

  End Function

  ''' <summary>
  ''' DataSet counterpart of the parameter GetDataTable overload. It builds the same equality WHERE,
  ''' joined with AND, and omits WHERE when no parameters are given.
  ''' </summary>
  Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsCheck

    Dim lst As New List(Of String)

    Const strSQL As String = "SELECT [ID], [LookupCode], [AccountName], [StatusCode], [DBTimeStamp], [StoreID] FROM [Check]"

    Try
      For Each sp As SqlParameter In aspParams
        If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
        If Not Regex.IsMatch(sp.ParameterName, "^@\w+$") Then Throw New ApplicationException("Invalid parameter name. Parameter: " & sp.ParameterName)
        lst.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
      Next

      Dim strWhere As String = ""
      If lst.Count > 0 Then strWhere = " WHERE " & Join(lst.ToArray, " AND ")

      Using scCommand As New SqlCommand(strSQL & strWhere, scConnection)
        With scCommand
          .CommandTimeout = 15
          .Parameters.AddRange(aspParams)

          Using adpCheck As New SqlDataAdapter(scCommand)
            Dim ds As New clsDsCheck
            adpCheck.Fill(ds, "Check")

            Return ds
          End Using

        End With
      End Using
    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbCheck.GetDataSet: Error retrieving data from table ""Check"": " & ex.Message, ex)
    End Try

  End Function

  ''' <summary>
  ''' DataSet form combining the equality filter with a validated ORDER BY, assembled in the same
  ''' order as the table version.
  ''' </summary>
  Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsCheck

    Dim lst As New List(Of String)

    Const strSQL As String = "SELECT [ID], [LookupCode], [AccountName], [StatusCode], [DBTimeStamp], [StoreID] FROM [Check]"

    Try
      For Each sp As SqlParameter In aspParams
        If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
        If Not Regex.IsMatch(sp.ParameterName, "^@\w+$") Then Throw New ApplicationException("Invalid parameter name. Parameter: " & sp.ParameterName)
        lst.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
      Next

      Dim strWhere As String = ""
      If lst.Count > 0 Then strWhere = " WHERE " & Join(lst.ToArray, " AND ")

      If Not IsSafeOrderByClause(strOrderBy) Then Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)

      Using scCommand As New SqlCommand(strSQL & strWhere & " ORDER BY " & strOrderBy, scConnection)
        With scCommand
          .CommandTimeout = 15
          .Parameters.AddRange(aspParams)

          Using adpCheck As New SqlDataAdapter(scCommand)
            Dim ds As New clsDsCheck
            adpCheck.Fill(ds, "Check")

            Return ds
          End Using

        End With
      End Using
    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbCheck.GetDataSet: Error retrieving data from table ""Check"": " & ex.Message, ex)
    End Try

  End Function

  ''' <summary>
  ''' DataSet form of GetDataTableLike: String values use LIKE and other values use =, with no
  ''' sorting option.
  ''' </summary>
  Friend Shared Function GetDataSetLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsCheck

    Dim lst As New List(Of String)

    Const strSQL As String = "SELECT [ID], [LookupCode], [AccountName], [StatusCode], [DBTimeStamp], [StoreID] FROM [Check]"

    Try
      For Each sp As SqlParameter In aspParams
        If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
        If Not Regex.IsMatch(sp.ParameterName, "^@\w+$") Then Throw New ApplicationException("Invalid parameter name. Parameter: " & sp.ParameterName)
        If TypeOf sp.Value Is String Then
          lst.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
        Else
          lst.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
        End If
      Next

      Dim strWhere As String = ""
      If lst.Count > 0 Then strWhere = " WHERE " & Join(lst.ToArray, " AND ")

      Using scCommand As New SqlCommand(strSQL & strWhere, scConnection)
        With scCommand
          .CommandTimeout = 15
          .Parameters.AddRange(aspParams)

          Using adpCheck As New SqlDataAdapter(scCommand)
            Dim ds As New clsDsCheck
            adpCheck.Fill(ds, "Check")

            Return ds
          End Using

        End With
      End Using
    Catch ex As Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException("clsDbCheck.GetDataSet: Error retrieving data from table ""Check"": " & ex.Message, ex)
    End Try

  End Function

#End Region

#Region " Helpers "

  'Accepts only a list of column names, optionally bracketed or qualified, each optionally followed by ASC or DESC
  Private Shared Function IsSafeOrderByClause(ByVal strOrderBy As String) As Boolean
    ' Null or empty text is rejected outright, so the sorted methods cannot be called to mean "no
    ' particular order".
    If String.IsNullOrEmpty(strOrderBy) Then Return False
    ' One sort item is a bracketed name (any characters except a closing bracket) or a run of word
    ' characters. It may be followed by dot-separated parts of the same form, then by whitespace
    ' and ASC or DESC. "dbo.[Check].[AccountName] desc" is a single item.
    Const strItem As String = "(\[[^\]]+\]|\w+)(\.(\[[^\]]+\]|\w+))*(\s+(ASC|DESC))?"
    ' Anchored at both ends, so the whole string must be one or more items separated by commas
    ' with optional spaces around them. "StoreID, [ID] DESC" matches, "ID DESC;" fails on the
    ' semicolon and "ID + 1" fails on the plus sign. IgnoreCase lets asc and desc match in any
    ' letter case.
    Return Regex.IsMatch(strOrderBy, "^\s*" & strItem & "(\s*,\s*" & strItem & ")*\s*$", RegexOptions.IgnoreCase)
  End Function

#End Region

#End Region

End Class
