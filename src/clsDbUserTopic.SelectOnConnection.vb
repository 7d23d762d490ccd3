' Reads rows from the UserTopic table over a caller-supplied SqlConnection, returning either a
' single typed row, a typed table or a typed dataset holding the five columns ID, ContextID,
' Title, Text and DBTimeStamp. Filtered variants turn each SqlParameter's name, minus its '@',
' into a column name and join the tests with AND; the Like variants compare string values with
' LIKE and other values with =. Sort variants append the caller's ORDER BY text as given. Every
' method wraps failures in an ApplicationException that keeps the original as its inner exception,
' except ThreadAbortException, which passes through unchanged.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbUserTopic

#Region " Read Using Selects "

  ''' <summary>
  ''' Retrieves the single data row matching any non-Null values in the supplied
  ''' values
  ''' </summary>
  ''' <param name="scConnection">An open database connection.</param>
  ''' <param name="aspParams">SqlParameters containing the non-Null values to match</param>
  ''' <returns>The first matching row</returns>
  Friend Overloads Shared Function GetDataRowLike( _
   ByVal scConnection As SqlConnection, _
   ByVal ParamArray aspParams() As SqlParameter) _
   As clsDbUserTopic.clsDrUserTopic
    ' Stays Nothing when no row matches, so callers must check for Nothing rather than expect an
    ' exception.
    Dim drReturn As clsDbUserTopic.clsDrUserTopic = Nothing
    Try
      ' Collects one condition per parameter; they are joined with AND, so a row must satisfy
      ' every supplied parameter at once.
      Dim lstWhere As New List(Of String)
      Dim strSelect As String = "SELECT [ID], [ContextID], [Title], [Text], [DBTimeStamp] FROM [UserTopic]"
      Dim sp As SqlParameter
      For Each sp In aspParams
        ' Parameter names double as column names, so each must start with '@'; a name such as
        ' "Title" throws here before any SQL is sent, and because the throw is inside the Try it
        ' reaches the caller wrapped by the general catch below.
        If Not sp.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
        End If
        ' A Nothing or DBNull value is not a String, so it falls to the = branch; under SQL
        ' Server's default ANSI_NULLS setting a comparison with NULL matches no rows, so only
        ' non-Null values give useful filters here.
        If TypeOf sp.Value Is String Then
          ' Trim removes '@' from both ends, so "@Title" holding "Intro%" becomes "[Title] LIKE
          ' @Title" and matches titles starting with Intro; wildcards come only from the value
          ' itself, and a value without % or _ behaves much like equality.
          lstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
        Else
          lstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
        End If
      Next
      ' With an empty parameter array no WHERE clause is added and the first row of the whole
      ' table is returned.
      If lstWhere.Count > 0 Then
        ' E.g. "@ContextID" = 5 and "@Title" = "A%" give "... WHERE [ContextID] = @ContextID AND
        ' [Title] LIKE @Title".
        strSelect &= " WHERE " & Join(lstWhere.ToArray, " AND ")
      End If
      Using cmdSelect As New SqlCommand(strSelect, scConnection)
        ' CommandTimeout is in seconds; a query running past 15 seconds fails and reaches the
        ' caller through the wrapping ApplicationException.
        cmdSelect.CommandTimeout = 15
        ' The caller's parameter objects are attached to this command as they are; a SqlParameter
        ' can belong to only one parameter collection at a time, so callers need fresh parameter
        ' objects for each call rather than reusing the same ones.
        cmdSelect.Parameters.AddRange(aspParams)
        Using da As New SqlDataAdapter(cmdSelect)
          Using dt As New clsDbUserTopic.clsDtUserTopic
            ' Fill opens the connection if it is closed and closes it again afterwards, so a
            ' closed connection also works; rows arrive in whatever order the server returns,
            ' since no ORDER BY is given.
            da.Fill(dt)
            ' Only the first row is kept; further matches are read but dropped, so the caller
            ' cannot tell one match from several.
            If dt.Rows.Count > 0 Then
              drReturn = dt.Rows(0)
            End If
          End Using
        End Using
      End Using
    Catch exThreadAbort As System.Threading.ThreadAbortException
      ' Listed before the general catch so a thread abort propagates as itself instead of being
      ' wrapped as a data error.
      Throw
    Catch ex As Exception
      ' The message carries the table name and the original message, and the original exception is
      ' kept as InnerException with its stack and SQL error details.
      Throw New ApplicationException( _
       "clsDbUserTopic.GetDataRow: Error retrieving data from table ""UserTopic"": " & _
       ex.Message, ex)
    End Try
    Return drReturn
  End Function

  ''' <summary>
  ''' Retrieves the single database row matching the passed parameters
  ''' </summary>
  Friend Shared Function GetDataRow( _
   ByVal scConnection As SqlConnection, _
   ByVal intID As Int32) _
   As clsDbUserTopic.clsDrUserTopic
    ' Nothing is returned when no row has the given ID.
    Dim drReturn As clsDbUserTopic.clsDrUserTopic = Nothing
    Try
      ' Unlike the filter variants, the WHERE clause is fixed here and only the ID value varies,
      ' carried as @ID.
      Dim strSelect As String = "SELECT [ID], [ContextID], [Title], [Text], [DBTimeStamp] FROM [UserTopic] WHERE [ID] = @ID"
      Using cmdSelect As New SqlCommand(strSelect, scConnection)
        cmdSelect.CommandTimeout = 15
        ' AddWithValue infers an int parameter from the Int32 argument, so an intID of 42 is sent
        ' as a typed value and never spliced into the SQL text.
        cmdSelect.Parameters.AddWithValue("@ID", intID)
        Using da As New SqlDataAdapter(cmdSelect)
          Using dt As New clsDbUserTopic.clsDtUserTopic
            da.Fill(dt)
            If dt.Rows.Count > 0 Then
              drReturn = dt.Rows(0)
            End If
          End Using
        End Using
      End Using
    Catch exThreadAbort As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException( _
       "clsDbUserTopic.GetDataRow: Error retrieving data from table ""UserTopic"": " & _
       ex.Message, ex)
    End Try
    Return drReturn
  End Function

  ''' <summary>
  ''' Retrieves the collection of database rows in column order
  ''' </summary>
  ''' <param name="scConnection">The open database connection.</param>
  ''' <returns>The data table</returns>
  Friend Overloads Shared Function GetDataTable( _
   ByVal scConnection As SqlConnection) _
   As clsDbUserTopic.clsDtUserTopic
    ' Left unassigned until the Try block creates it; any failure throws from the catch, so the
    ' Return is reached only with a filled table.
    Dim dtReturn As clsDbUserTopic.clsDtUserTopic
    Try
      ' No WHERE and no ORDER BY: every row is returned, in an order the server chooses rather
      ' than any fixed column order.
      Dim strSelect As String = "SELECT [ID], [ContextID], [Title], [Text], [DBTimeStamp] FROM [UserTopic]"
      Using cmdSelect As New SqlCommand(strSelect, scConnection)
        cmdSelect.CommandTimeout = 15
        Using da As New SqlDataAdapter(cmdSelect)
          dtReturn = New clsDbUserTopic.clsDtUserTopic
          ' A table with no rows in the database yields an empty table here, not Nothing.
          da.Fill(dtReturn)
        End Using
      End Using
    Catch exThreadAbort As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException( _
       "clsDbUserTopic.GetDataTable: Error retrieving data from table ""UserTopic"": " & _
       ex.Message, ex)
    End Try
    Return dtReturn
  End Function

  ''' <summary>
  ''' Retrieves the collection of database rows in the requested order
  ''' </summary>
  Friend Overloads Shared Function GetDataTableSort( _
   ByVal strOrderBy As String, _
   ByVal scConnection As SqlConnection) _
   As clsDbUserTopic.clsDtUserTopic
    Dim dtReturn As clsDbUserTopic.clsDtUserTopic
    Try
      ' strOrderBy is appended verbatim, so it must be valid ORDER BY text such as "[Title] DESC,
      ' [ID]"; an empty string leaves a bare ORDER BY, which the server rejects and which surfaces
      ' as the wrapped ApplicationException.
      Dim strSelect As String = "SELECT [ID], [ContextID], [Title], [Text], [DBTimeStamp] FROM [UserTopic] ORDER BY " & strOrderBy
      Using cmdSelect As New SqlCommand(strSelect, scConnection)
        cmdSelect.CommandTimeout = 15
        Using da As New SqlDataAdapter(cmdSelect)
          dtReturn = New clsDbUserTopic.clsDtUserTopic
          da.Fill(dtReturn)
        End Using
      End Using
    Catch exThreadAbort As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException( _
       "clsDbUserTopic.GetDataTable: Error retrieving data from table ""UserTopic"": " & _
       ex.Message, ex)
    End Try
    Return dtReturn
  End Function

  ''' <summary>
  ''' Retrieves the collection of database rows matching any non-Null values in the supplied params
  ''' </summary>
  ''' <param name="scConnection">An open database connection.</param>
  ''' <param name="aspParams">SqlParameters containing the non-Null values to match</param>
  ''' <returns>The matching rows as a data table</returns>
  Friend Overloads Shared Function GetDataTable( _
   ByVal scConnection As SqlConnection, _
   ByVal ParamArray aspParams() As SqlParameter) _
   As clsDbUserTopic.clsDtUserTopic
    Dim dtReturn As clsDbUserTopic.clsDtUserTopic
    Try
      Dim lstWhere As New List(Of String)
      Dim strSelect As String = "SELECT [ID], [ContextID], [Title], [Text], [DBTimeStamp] FROM [UserTopic]"
      Dim sp As SqlParameter
      ' Unlike the Like variants, every parameter becomes an exact = test whatever its type, so a
      ' string "Intro%" matches only that literal text.
      For Each sp In aspParams
        If Not sp.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
        End If
        lstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
      Next
      If lstWhere.Count > 0 Then
        ' E.g. "@ContextID" = 7 and "@ID" = 3 give "... WHERE [ContextID] = @ContextID AND [ID] =
        ' @ID"; with no parameters all rows come back.
        strSelect &= " WHERE " & Join(lstWhere.ToArray, " AND ")
      End If
      Using cmdSelect As New SqlCommand(strSelect, scConnection)
        cmdSelect.CommandTimeout = 15
        cmdSelect.Parameters.AddRange(aspParams)
        Using da As New SqlDataAdapter(cmdSelect)
          dtReturn = New clsDbUserTopic.clsDtUserTopic
          da.Fill(dtReturn)
        End Using
      End Using
    Catch exThreadAbort As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException( _
       "clsDbUserTopic.GetDataTable: Error retrieving data from table ""UserTopic"": " & _
       ex.Message, ex)
    End Try
    Return dtReturn
  End Function

  ''' <summary>
  ''' Retrieves the collection of database rows matching any non-Null values in the supplied params
  ''' ordered by the requested columns
  ''' </summary>
  ''' <param name="scConnection">An open database connection.</param>
  ''' <param name="aspParams">SqlParameters containing the non-Null values to match</param>
  ''' <returns>The matching rows as a data table</returns>
  Friend Overloads Shared Function GetDataTableSort( _
   ByVal strOrderBy As String, _
   ByVal scConnection As SqlConnection, _
   ByVal ParamArray aspParams() As SqlParameter) _
   As clsDbUserTopic.clsDtUserTopic
    Dim dtReturn As clsDbUserTopic.clsDtUserTopic
    Try
      Dim lstWhere As New List(Of String)
      Dim strSelect As String = "SELECT [ID], [ContextID], [Title], [Text], [DBTimeStamp] FROM [UserTopic]"
      Dim sp As SqlParameter
      For Each sp In aspParams
        If Not sp.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
        End If
        lstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
      Next
      If lstWhere.Count > 0 Then
        strSelect &= " WHERE " & Join(lstWhere.ToArray, " AND ")
      End If
      ' ORDER BY must follow WHERE, so it is appended only after the conditions; with no
      ' parameters the statement is just the base SELECT plus ORDER BY.
      strSelect &= " ORDER BY " & strOrderBy
      Using cmdSelect As New SqlCommand(strSelect, scConnection)
        cmdSelect.CommandTimeout = 15
        cmdSelect.Parameters.AddRange(aspParams)
        Using da As New SqlDataAdapter(cmdSelect)
          dtReturn = New clsDbUserTopic.clsDtUserTopic
          da.Fill(dtReturn)
        End Using
      End Using
    Catch exThreadAbort As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException( _
       "clsDbUserTopic.GetDataTable: Error retrieving data from table ""UserTopic"": " & _
       ex.Message, ex)
    End Try
    Return dtReturn
  End Function

  ''' <summary>
  ''' Retrieves the collection of database rows matching any non-Null values in the supplied params
  ''' </summary>
  ''' <param name="scConnection">An open database connection.</param>
  ''' <param name="aspParams">SqlParameters containing the non-Null values to match</param>
  ''' <returns>The matching rows as a data table</returns>
  Friend Overloads Shared Function GetDataTableLike( _
   ByVal scConnection As SqlConnection, _
   ByVal ParamArray aspParams() As SqlParameter) _
   As clsDbUserTopic.clsDtUserTopic
    Dim dtReturn As clsDbUserTopic.clsDtUserTopic
    Try
      Dim lstWhere As New List(Of String)
      Dim strSelect As String = "SELECT [ID], [ContextID], [Title], [Text], [DBTimeStamp] FROM [UserTopic]"
      Dim sp As SqlParameter
      For Each sp In aspParams
        If Not sp.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
        End If
        ' The choice is made per parameter, so strings and non-strings can be mixed: "@Title" =
        ' "%help%" and "@ContextID" = 2 give "[Title] LIKE @Title AND [ContextID] = @ContextID".
        If TypeOf sp.Value Is String Then
          lstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
        Else
          lstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
        End If
      Next
      If lstWhere.Count > 0 Then
        strSelect &= " WHERE " & Join(lstWhere.ToArray, " AND ")
      End If
      Using cmdSelect As New SqlCommand(strSelect, scConnection)
        cmdSelect.CommandTimeout = 15
        cmdSelect.Parameters.AddRange(aspParams)
        Using da As New SqlDataAdapter(cmdSelect)
          ' An empty table, not Nothing, is returned when no row satisfies the conditions.
          dtReturn = New clsDbUserTopic.clsDtUserTopic
          da.Fill(dtReturn)
        End Using
      End Using
    Catch exThreadAbort As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException( _
       "clsDbUserTopic.GetDataTable: Error retrieving data from table ""UserTopic"": " & _
       ex.Message, ex)
    End Try
    Return dtReturn
  End Function

  ''' <summary>
  ''' Retrieves the collection of database rows matching any non-Null values in the supplied params
  ''' ordered by the requested columns
  ''' </summary>
  ''' <param name="scConnection">An open database connection.</param>
  ''' <param name="aspParams">SqlParameters containing the non-Null values to match</param>
  ''' <returns>The matching rows as a data table</returns>
  Friend Overloads Shared Function GetDataTableLikeSort( _
   ByVal strOrderBy As String, _
   ByVal scConnection As SqlConnection, _
   ByVal ParamArray aspParams() As SqlParameter) _
   As clsDbUserTopic.clsDtUserTopic
    Dim dtReturn As clsDbUserTopic.clsDtUserTopic
    Try
      Dim lstWhere As New List(Of String)
      Dim strSelect As String = "SELECT [ID], [ContextID], [Title], [Text], [DBTimeStamp] FROM [UserTopic]"
      Dim sp As SqlParameter
      For Each sp In aspParams
        If Not sp.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
        End If
        ' Same LIKE-or-= choice as GetDataTableLike; the ORDER BY text is added only after the
        ' WHERE clause is complete.
        If TypeOf sp.Value Is String Then
          lstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
        Else
          lstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
        End If
      Next
      If lstWhere.Count > 0 Then
        strSelect &= " WHERE " & Join(lstWhere.ToArray, " AND ")
      End If
      ' As in the other Sort variants the text is not checked, and an empty value makes the
      ' statement invalid.
      strSelect &= " ORDER BY " & strOrderBy
      Using cmdSelect As New SqlCommand(strSelect, scConnection)
        cmdSelect.CommandTimeout = 15
        cmdSelect.Parameters.AddRange(aspParams)
        Using da As New SqlDataAdapter(cmdSelect)
          dtReturn = New clsDbUserTopic.clsDtUserTopic
          da.Fill(dtReturn)
        End Using
      End Using
    Catch exThreadAbort As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException( _
       "clsDbUserTopic.GetDataTable: Error retrieving data from table ""UserTopic"": " & _
       ex.Message, ex)
    End Try
    Return dtReturn
  End Function

  ''' <summary>
  ''' Retrieves a collection of for the passed parameters
  ''' </summary>
  Friend Overloads Shared Function GetDataTable( _
   ByVal scConnection As SqlConnection, _
   ByVal intID As Int32) _
   As clsDbUserTopic.clsDtUserTopic
    Dim dtReturn As clsDbUserTopic.clsDtUserTopic
    Try
      ' Same ID filter as GetDataRow, but the matching rows come back in a table; with no match
      ' the table is empty rather than Nothing.
      Dim strSelect As String = "SELECT [ID], [ContextID], [Title], [Text], [DBTimeStamp] FROM [UserTopic] WHERE [ID] = @ID"
      Using cmdSelect As New SqlCommand(strSelect, scConnection)
        cmdSelect.CommandTimeout = 15
        cmdSelect.Parameters.AddWithValue("@ID", intID)
        Using da As New SqlDataAdapter(cmdSelect)
          dtReturn = New clsDbUserTopic.clsDtUserTopic
          da.Fill(dtReturn)
        End Using
      End Using
    Catch exThreadAbort As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException( _
       "clsDbUserTopic.GetDataTable: Error retrieving data from table ""UserTopic"": " & _
       ex.Message, ex)
    End Try
    Return dtReturn
  End Function

  ''' <summary>
  ''' Retrieves the collection of database rows matching the passed parameters in the requested order
  ''' </summary>
  Friend Overloads Shared Function GetDataTableSort( _
   ByVal strOrderBy As String, _
   ByVal scConnection As SqlConnection, _
   ByVal intID As Int32) _
   As clsDbUserTopic.clsDtUserTopic
    Dim dtReturn As clsDbUserTopic.clsDtUserTopic
    Try
      ' The ORDER BY text follows the fixed ID test, so it affects the result only when more than
      ' one row shares the ID.
      Dim strSelect As String = "SELECT [ID], [ContextID], [Title], [Text], [DBTimeStamp] FROM [UserTopic] WHERE [ID] = @ID ORDER BY " & strOrderBy
      Using cmdSelect As New SqlCommand(strSelect, scConnection)
        cmdSelect.CommandTimeout = 15
        cmdSelect.Parameters.AddWithValue("@ID", intID)
        Using da As New SqlDataAdapter(cmdSelect)
          dtReturn = New clsDbUserTopic.clsDtUserTopic
          da.Fill(dtReturn)
        End Using
      End Using
    Catch exThreadAbort As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException( _
       "clsDbUserTopic.GetDataTable: Error retrieving data from table ""UserTopic"": " & _
       ex.Message, ex)
    End Try
    Return dtReturn
  End Function


  ''' <summary>
  ''' Retrieves the collection of database rows in column order
  ''' </summary>
  ''' <param name="scConnection">The open database connection.</param>
  ''' <returns>The dataset containing the table</returns>
  Friend Overloads Shared Function GetDataSet( _
   ByVal scConnection As SqlConnection) _
   As clsDsUserTopic
    Dim dsReturn As clsDsUserTopic
    Try
      Dim strSelect As String = "SELECT [ID], [ContextID], [Title], [Text], [DBTimeStamp] FROM [UserTopic]"
      Using cmdSelect As New SqlCommand(strSelect, scConnection)
        cmdSelect.CommandTimeout = 15
        Using da As New SqlDataAdapter(cmdSelect)
          dsReturn = New clsDsUserTopic
          ' Fill with a table name loads the rows into the dataset's DataTable named "UserTopic",
          ' creating that table if the dataset has none by that name; callers read the rows
          ' through it.
          da.Fill(dsReturn, "UserTopic")
        End Using
      End Using
    Catch exThreadAbort As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException( _
       "clsDbUserTopic.GetDataSet: Error retrieving data from table ""UserTopic"": " & _
       ex.Message, ex)
    End Try
    Return dsReturn
  End Function

  ''' <summary>
  ''' Retrieves the collection of database rows in the requested order
  ''' </summary>
  Friend Overloads Shared Function GetDataSetSort( _
   ByVal strOrderBy As String, _
   ByVal scConnection As SqlConnection) _
   As clsDsUserTopic
    Dim dsReturn As clsDsUserTopic
    Try
      ' Same verbatim ORDER BY as GetDataTableSort; only the returned container differs.
      Dim strSelect As String = "SELECT [ID], [ContextID], [Title], [Text], [DBTimeStamp] FROM [UserTopic] ORDER BY " & strOrderBy
      Using cmdSelect As New SqlCommand(strSelect, scConnection)
        cmdSelect.CommandTimeout = 15
        Using da As New SqlDataAdapter(cmdSelect)
          dsReturn = New clsDsUserTopic
          da.Fill(dsReturn, "UserTopic")
        End Using
      End Using
    Catch exThreadAbort As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException( _
       "clsDbUserTopic.GetDataSet: Error retrieving data from table ""UserTopic"": " & _
       ex.Message, ex)
    End Try
    Return dsReturn
  End Function

  ''' <summary>
  ''' Retrieves the collection of rows matching any non-Null values in the supplied params
  ''' </summary>
  ''' <param name="scConnection">An open database connection.</param>
  ''' <param name="aspParams">SqlParameters containing the non-Null values to match</param>
  ''' <returns>The dataset containing the matching rows</returns>
  Friend Overloads Shared Function GetDataSet( _
   ByVal scConnection As SqlConnection, _
   ByVal ParamArray aspParams() As SqlParameter) _
   As clsDsUserTopic
    Dim dsReturn As clsDsUserTopic
    Try
      Dim lstWhere As New List(Of String)
      Dim strSelect As String = "SELECT [ID], [ContextID], [Title], [Text], [DBTimeStamp] FROM [UserTopic]"
      Dim sp As SqlParameter
      For Each sp In aspParams
        If Not sp.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
        End If
        ' Exact = tests only, as in the matching GetDataTable overload; LIKE matching exists only
        ' in GetDataRowLike, GetDataTableLike and GetDataTableLikeSort.
        lstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
      Next
      If lstWhere.Count > 0 Then
        strSelect &= " WHERE " & Join(lstWhere.ToArray, " AND ")
      End If
      Using cmdSelect As New SqlCommand(strSelect, scConnection)
        cmdSelect.CommandTimeout = 15
        cmdSelect.Parameters.AddRange(aspParams)
        Using da As New SqlDataAdapter(cmdSelect)
          dsReturn = New clsDsUserTopic
          da.Fill(dsReturn, "UserTopic")
        End Using
      End Using
    Catch exThreadAbort As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException( _
       "clsDbUserTopic.GetDataSet: Error retrieving data from table ""UserTopic"": " & _
       ex.Message, ex)
    End Try
    Return dsReturn
  End Function

  ''' <summary>
  ''' Retrieves the collection of database rows matching any non-Null values in the supplied params
  ''' ordered by the requested columns
  ''' </summary>
  ''' <param name="scConnection">An open database connection.</param>
  ''' <param name="aspParams">SqlParameters containing the non-Null values to match</param>
  ''' <returns>The dataset containing the matching rows</returns>
  Friend Overloads Shared Function GetDataSetSort( _
   ByVal strOrderBy As String, _
   ByVal scConnection As SqlConnection, _
   ByVal ParamArray aspParams() As SqlParameter) _
   As clsDsUserTopic
    Dim dsReturn As clsDsUserTopic
    Try
      Dim lstWhere As New List(Of String)
      Dim strSelect As String = "SELECT [ID], [ContextID], [Title], [Text], [DBTimeStamp] FROM [UserTopic]"
      Dim sp As SqlParameter
      For Each sp In aspParams
        If Not sp.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
        End If
        lstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
      Next
      If lstWhere.Count > 0 Then
        strSelect &= " WHERE " & Join(lstWhere.ToArray, " AND ")
      End If
      ' Appended after any WHERE clause; e.g. "@ContextID" = 4 with "[Title]" gives "... WHERE
      ' [ContextID] = @ContextID ORDER BY [Title]".
      strSelect &= " ORDER BY " & strOrderBy
      Using cmdSelect As New SqlCommand(strSelect, scConnection)
        cmdSelect.CommandTimeout = 15
        cmdSelect.Parameters.AddRange(aspParams)
        Using da As New SqlDataAdapter(cmdSelect)
          dsReturn = New clsDsUserTopic
          ' The rows, filtered and sorted, land in the dataset's "UserTopic" table, the same table
          ' the unfiltered GetDataSet fills.
          da.Fill(dsReturn, "UserTopic")
        End Using
      End Using
    Catch exThreadAbort As System.Threading.ThreadAbortException
      Throw
    Catch ex As Exception
      Throw New ApplicationException( _
       "clsDbUserTopic.GetDataSet: Error retrieving data from table ""UserTopic"": " & _
       ex.Message, ex)
    End Try
    Return dsReturn
  End Function

#End Region

End Class
