' Reads rows of the Security table through SqlClient and returns them as a typed dataset, a typed
' table or a single typed row. Each method builds the same eleven-column SELECT and may add a
' WHERE clause built from the caller's SqlParameter names, an ORDER BY text, or both. It then runs
' the query with a 15-second timeout through a SqlDataAdapter and fills a clsDsSecurity,
' clsDtSecurity or clsDrSecurity. The "Like" methods compare string-valued parameters with LIKE
' and all other values with =, while the remaining methods use = throughout. Every method except
' GetRecordLike runs the command under the supplied transaction. Any failure other than a thread
' abort is rethrown as an ApplicationException that keeps the original as its inner exception.
Partial Friend NotInheritable Class clsDbSecurity

#Region " Get Data "

#Region " Get Records "

  ''' <summary>
  ''' Returns a clsDsSecurity whose "Security" table holds every row matching all the parameters, or
  ''' the whole table when none are given. It uses only the connection and sets no transaction, so
  ''' it cannot run on a connection that has a pending local transaction.
  ''' </summary>
  Friend Shared Function GetRecordLike(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsSecurity
    Try
      ' Each entry becomes one condition, and the entries are later joined with AND, so every
      ' parameter narrows the result.
      Dim aryWhereClauses As New List(Of String)
      Dim strSQL As String = "SELECT [ID], [FormName], [ClassName], [ControlType], [ControlName], [ControlIndex], [ReadDisableCode], " & _
       "[ChangeDisableCode], [ColumnTitle], [DBTimeStamp], [StoreID] " & _
       "FROM [Security]"

      ' The parameter name doubles as the column name. For example, @FormName = "frm%" and
      ' @StoreID = 3 give the clause WHERE [FormName] LIKE @FormName AND [StoreID] = @StoreID.
      For Each spParam As SqlClient.SqlParameter In aspParams
        ' This check sits inside the Try, so a name without the leading '@' also reaches the
        ' caller wrapped in the generic ApplicationException below.
        If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        ' String values use LIKE, so % and _ in the value act as wildcards. A Nothing or DBNull
        ' value is not a String, so it falls to the = branch along with numbers and other types.
        If TypeOf (spParam.Value) Is String Then
          aryWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
        Else
          aryWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
        End If
      Next

      ' With an empty ParamArray, no WHERE is appended and the query returns all rows.
      If aryWhereClauses.Count > 0 Then
        strSQL &= " WHERE " & Join(aryWhereClauses.ToArray, " AND ")
      End If

      Using myCommand As New SqlClient.SqlCommand(strSQL, scConnection)
        ' The timeout is in seconds, so a query still running after 15 seconds fails and is
        ' wrapped by the catch below.
        myCommand.CommandTimeout = 15
        ' The caller's own SqlParameter objects are attached to this command, so the same
        ' instances cannot sit in another command's parameter collection at the same time.
        myCommand.Parameters.AddRange(aspParams)
        Using daDs As New SqlClient.SqlDataAdapter(myCommand)
          Dim dsFill As New clsDsSecurity
          ' The table is named "Security" here so the rows land in the dataset's typed table of
          ' that name rather than in a new table called "Table".
          daDs.Fill(dsFill, "Security")
          Return dsFill
        End Using
      End Using
    Catch pEx As System.Threading.ThreadAbortException
      ' A thread abort is rethrown unchanged so that it is not turned into an
      ' ApplicationException.
      Throw
    Catch pEx As Exception
      ' The original exception message is copied into the new text and the original is kept as the
      ' inner exception.
      Throw New ApplicationException("clsDbSecurity.GetRecord: Error retrieving data from table ""Security"": " & pEx.Message, pEx)
    End Try
  End Function

#End Region

#Region " Get DataRow "

  ''' <summary>
  ''' Returns the first row of the whole table, or Nothing if the table is empty. With no ORDER BY,
  ''' the server decides which row comes first.
  ''' </summary>
  Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction) As clsDbSecurity.clsDrSecurity
    Dim drFill As clsDrSecurity = Nothing
    Try
      Dim strSQL As String = "SELECT [ID], [FormName], [ClassName], [ControlType], [ControlName], [ControlIndex], [ReadDisableCode], " & _
       "[ChangeDisableCode], [ColumnTitle], [DBTimeStamp], [StoreID] " & _
       "FROM [Security]"

      ' The transaction must belong to scConnection. It may be Nothing only when no local
      ' transaction is pending on that connection.
      Using myCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
        myCommand.CommandTimeout = 15
        Using daDs As New SqlClient.SqlDataAdapter(myCommand)
          ' Filling a typed table leaves the adapter's mapping to the table's own columns, so the
          ' row can later be cast to the typed row class.
          Using dtFill As New clsDtSecurity
            daDs.Fill(dtFill)
            ' An empty result leaves drFill as Nothing, so callers must test for Nothing rather
            ' than expect an exception.
            If dtFill.Rows.Count > 0 Then
              drFill = CType(dtFill.Rows(0), clsDrSecurity)
            End If
          End Using
        End Using
      End Using
    Catch pEx As System.Threading.ThreadAbortException
      Throw
    Catch pEx As Exception
      Throw New ApplicationException("clsDbSecurity.GetDataRow: Error retrieving data from table ""Security"": " & pEx.Message, pEx)
    End Try
    Return drFill
  End Function

  Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDbSecurity.clsDrSecurity
    Dim drFill As clsDrSecurity = Nothing
    Try
      Dim aryWhereClauses As New List(Of String)
      Dim strSQL As String = "SELECT [ID], [FormName], [ClassName], [ControlType], [ControlName], [ControlIndex], [ReadDisableCode], " & _
       "[ChangeDisableCode], [ColumnTitle], [DBTimeStamp], [StoreID] " & _
       "FROM [Security]"

      For Each spParam As SqlClient.SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        ' Trim removes '@' from both ends of the name, so "@StoreID" maps to the column [StoreID].
        aryWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
      Next

      If aryWhereClauses.Count > 0 Then
        strSQL &= " WHERE " & Join(aryWhereClauses.ToArray, " AND ")
      End If

      Using myCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
        myCommand.CommandTimeout = 15
        myCommand.Parameters.AddRange(aspParams)
        Using daDs As New SqlClient.SqlDataAdapter(myCommand)
          Using dtFill As New clsDtSecurity
            daDs.Fill(dtFill)
            If dtFill.Rows.Count > 0 Then
              drFill = CType(dtFill.Rows(0), clsDrSecurity)
            End If
          End Using
        End Using
      End Using
    Catch pEx As System.Threading.ThreadAbortException
      Throw
    Catch pEx As Exception
      Throw New ApplicationException("clsDbSecurity.GetDataRow: Error retrieving data from table ""Security"": " & pEx.Message, pEx)
    End Try
    Return drFill
  End Function

  ''' <summary>
  ''' This works like the filtered GetDataRow, except that string values match with LIKE. A pattern
  ''' can therefore match several rows, and only the first one the server returns is kept.
  ''' </summary>
  Friend Shared Function GetDataRowLike(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDbSecurity.clsDrSecurity
    Dim drFill As clsDrSecurity = Nothing
    Try
      Dim aryWhereClauses As New List(Of String)
      Dim strSQL As String = "SELECT [ID], [FormName], [ClassName], [ControlType], [ControlName], [ControlIndex], [ReadDisableCode], " & _
       "[ChangeDisableCode], [ColumnTitle], [DBTimeStamp], [StoreID] " & _
       "FROM [Security]"

      For Each spParam As SqlClient.SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        ' For example, @ControlName = "txt%" gives [ControlName] LIKE @ControlName, while an
        ' Integer value for @ControlIndex gives [ControlIndex] = @ControlIndex.
        If TypeOf (spParam.Value) Is String Then
          aryWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
        Else
          aryWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
        End If
      Next

      If aryWhereClauses.Count > 0 Then
        strSQL &= " WHERE " & Join(aryWhereClauses.ToArray, " AND ")
      End If

      Using myCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
        myCommand.CommandTimeout = 15
        myCommand.Parameters.AddRange(aspParams)
        Using daDs As New SqlClient.SqlDataAdapter(myCommand)
          Using dtFill As New clsDtSecurity
            daDs.Fill(dtFill)
            If dtFill.Rows.Count > 0 Then
              drFill = CType(dtFill.Rows(0), clsDrSecurity)
            End If
          End Using
        End Using
      End Using
    Catch pEx As System.Threading.ThreadAbortException
      Throw
    Catch pEx As Exception
      Throw New ApplicationException("clsDbSecurity.GetDataRow: Error retrieving data from table ""Security"": " & pEx.Message, pEx)
    End Try
    Return drFill
  End Function

  ''' <summary>
  ''' Looks up a row by its ID through a fixed parameterized query. It returns Nothing when no row
  ''' has that ID.
  ''' </summary>
  Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As Integer) As clsDbSecurity.clsDrSecurity
    Dim drFill As clsDrSecurity = Nothing
    Try
      Dim strSQL As String = "SELECT [ID], [FormName], [ClassName], [ControlType], [ControlName], [ControlIndex], [ReadDisableCode], " & _
       "[ChangeDisableCode], [ColumnTitle], [DBTimeStamp], [StoreID] " & _
       "FROM [Security] WHERE [ID] = @ID"

      Using myCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
        myCommand.CommandTimeout = 15
        ' AddWithValue takes its SQL type from the .NET Integer, so @ID is sent as an int.
        myCommand.Parameters.AddWithValue("@ID", intID)
        Using daDs As New SqlClient.SqlDataAdapter(myCommand)
          Using dtFill As New clsDtSecurity
            daDs.Fill(dtFill)
            If dtFill.Rows.Count > 0 Then
              drFill = CType(dtFill.Rows(0), clsDrSecurity)
            End If
          End Using
        End Using
      End Using
    Catch pEx As System.Threading.ThreadAbortException
      Throw
    Catch pEx As Exception
      Throw New ApplicationException("clsDbSecurity.GetDataRow: Error retrieving data from table ""Security"": " & pEx.Message, pEx)
    End Try
    Return drFill
  End Function

#End Region

#Region " Get DataTable "

  ''' <summary>
  ''' Loads every row of Security, unfiltered and unsorted, into a new typed table that the caller
  ''' receives and owns.
  ''' </summary>
  Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction) As clsDbSecurity.clsDtSecurity
    Try
      Dim strSQL As String = "SELECT [ID], [FormName], [ClassName], [ControlType], [ControlName], [ControlIndex], [ReadDisableCode], " & _
       "[ChangeDisableCode], [ColumnTitle], [DBTimeStamp], [StoreID] " & _
       "FROM [Security]"

      Using myCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
        myCommand.CommandTimeout = 15
        Using daDs As New SqlClient.SqlDataAdapter(myCommand)
          ' This table is not in a Using block because it is returned, so disposing it stays the
          ' caller's job.
          Dim dtFill As New clsDtSecurity
          daDs.Fill(dtFill)
          Return dtFill
        End Using
      End Using
    Catch pEx As System.Threading.ThreadAbortException
      Throw
    Catch pEx As Exception
      Throw New ApplicationException("clsDbSecurity.GetDataTable: Error retrieving data from table ""Security"": " & pEx.Message, pEx)
    End Try
  End Function

  ''' <summary>
  ''' Loads all rows sorted by strOrderBy, which is placed into the SQL exactly as given. It must
  ''' therefore be valid ORDER BY text, for example "[FormName], [ControlIndex] DESC".
  ''' </summary>
  Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction) As clsDbSecurity.clsDtSecurity
    Try
      Dim strSQL As String = "SELECT [ID], [FormName], [ClassName], [ControlType], [ControlName], [ControlIndex], [ReadDisableCode], " & _
       "[ChangeDisableCode], [ColumnTitle], [DBTimeStamp], [StoreID] " & _
       "FROM [Security] ORDER BY " & strOrderBy

      Using myCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
        myCommand.CommandTimeout = 15
        Using daDs As New SqlClient.SqlDataAdapter(myCommand)
          Dim dtFill As New clsDtSecurity
          daDs.Fill(dtFill)
          Return dtFill
        End Using
      End Using
    Catch pEx As System.Threading.ThreadAbortException
      Throw
    Catch pEx As Exception
      Throw New ApplicationException("clsDbSecurity.GetDataTable: Error retrieving data from table ""Security"": " & pEx.Message, pEx)
    End Try
  End Function

  Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDbSecurity.clsDtSecurity
    Try
      Dim aryWhereClauses As New List(Of String)
      Dim strSQL As String = "SELECT [ID], [FormName], [ClassName], [ControlType], [ControlName], [ControlIndex], [ReadDisableCode], " & _
       "[ChangeDisableCode], [ColumnTitle], [DBTimeStamp], [StoreID] " & _
       "FROM [Security]"

      For Each spParam As SqlClient.SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        aryWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
      Next

      If aryWhereClauses.Count > 0 Then
        strSQL &= " WHERE " & Join(aryWhereClauses.ToArray, " AND ")
      End If

      Using myCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
        myCommand.CommandTimeout = 15
        myCommand.Parameters.AddRange(aspParams)
        Using daDs As New SqlClient.SqlDataAdapter(myCommand)
          Dim dtFill As New clsDtSecurity
          daDs.Fill(dtFill)
          Return dtFill
        End Using
      End Using
    Catch pEx As System.Threading.ThreadAbortException
      Throw
    Catch pEx As Exception
      Throw New ApplicationException("clsDbSecurity.GetDataTable: Error retrieving data from table ""Security"": " & pEx.Message, pEx)
    End Try
  End Function

  ''' <summary>
  ''' Combines the equality filter with sorting. The clauses are built as in GetDataTable, and the
  ''' ORDER BY text is added afterwards.
  ''' </summary>
  Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDbSecurity.clsDtSecurity
    Try
      Dim aryWhereClauses As New List(Of String)
      Dim strSQL As String = "SELECT [ID], [FormName], [ClassName], [ControlType], [ControlName], [ControlIndex], [ReadDisableCode], " & _
       "[ChangeDisableCode], [ColumnTitle], [DBTimeStamp], [StoreID] " & _
       "FROM [Security]"

      For Each spParam As SqlClient.SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        aryWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
      Next

      If aryWhereClauses.Count > 0 Then
        strSQL &= " WHERE " & Join(aryWhereClauses.ToArray, " AND ")
      End If
      ' ORDER BY must follow the WHERE clause, so it is appended only after the filter is
      ' complete. It is appended even when no parameters are given.
      strSQL &= " ORDER BY " & strOrderBy

      Using myCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
        myCommand.CommandTimeout = 15
        myCommand.Parameters.AddRange(aspParams)
        Using daDs As New SqlClient.SqlDataAdapter(myCommand)
          Dim dtFill As New clsDtSecurity
          daDs.Fill(dtFill)
          Return dtFill
        End Using
      End Using
    Catch pEx As System.Threading.ThreadAbortException
      Throw
    Catch pEx As Exception
      Throw New ApplicationException("clsDbSecurity.GetDataTable: Error retrieving data from table ""Security"": " & pEx.Message, pEx)
    End Try
  End Function

  ''' <summary>
  ''' Loads every row that matches all parameters, with string values compared by LIKE and other
  ''' values by =. No parameters returns every row.
  ''' </summary>
  Friend Shared Function GetDataTableLike(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDbSecurity.clsDtSecurity
    Try
      Dim aryWhereClauses As New List(Of String)
      Dim strSQL As String = "SELECT [ID], [FormName], [ClassName], [ControlType], [ControlName], [ControlIndex], [ReadDisableCode], " & _
       "[ChangeDisableCode], [ColumnTitle], [DBTimeStamp], [StoreID] " & _
       "FROM [Security]"

      For Each spParam As SqlClient.SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        ' Because the choice depends on the runtime type of Value, a number passed as a String,
        ' such as "3", is compared with LIKE rather than =.
        If TypeOf (spParam.Value) Is String Then
          aryWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
        Else
          aryWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
        End If
      Next

      If aryWhereClauses.Count > 0 Then
        strSQL &= " WHERE " & Join(aryWhereClauses.ToArray, " AND ")
      End If

      Using myCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
        myCommand.CommandTimeout = 15
        myCommand.Parameters.AddRange(aspParams)
        Using daDs As New SqlClient.SqlDataAdapter(myCommand)
          Dim dtFill As New clsDtSecurity
          daDs.Fill(dtFill)
          Return dtFill
        End Using
      End Using
    Catch pEx As System.Threading.ThreadAbortException
      Throw
    Catch pEx As Exception
      Throw New ApplicationException("clsDbSecurity.GetDataTable: Error retrieving data from table ""Security"": " & pEx.Message, pEx)
    End Try
  End Function

  ''' <summary>
  ''' This is the LIKE filter of GetDataTableLike with the caller's ORDER BY text appended after the
  ''' WHERE clause.
  ''' </summary>
  Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDbSecurity.clsDtSecurity
    Try
      Dim aryWhereClauses As New List(Of String)
      Dim strSQL As String = "SELECT [ID], [FormName], [ClassName], [ControlType], [ControlName], [ControlIndex], [ReadDisableCode], " & _
       "[ChangeDisableCode], [ColumnTitle], [DBTimeStamp], [StoreID] " & _
       "FROM [Security]"

      For Each spParam As SqlClient.SqlParameter In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        If TypeOf (spParam.Value) Is String Then
          aryWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
        Else
          aryWhereClauses.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
        End If
      Next

      If aryWhereClauses.Count > 0 Then
        strSQL &= " WHERE " & Join(aryWhereClauses.ToArray, " AND ")
      End If
      ' Unlike the WHERE values, strOrderBy is not passed as a parameter, so its text becomes part
      ' of the command as written.
      strSQL &= " ORDER BY " & strOrderBy

      Using myCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
        myCommand.CommandTimeout = 15
        myCommand.Parameters.AddRange(aspParams)
        Using daDs As New SqlClient.SqlDataAdapter(myCommand)
          Dim dtFill As New clsDtSecurity
          daDs.Fill(dtFill)
          Return dtFill
        End Using
      End Using
    Catch pEx As System.Threading.ThreadAbortException
      Throw
    Catch pEx As Exception
      Throw New ApplicationException("clsDbSecurity.GetDataTable: Error retrieving data from table ""Security"": " & pEx.Message, pEx)
    End Try
  End Function

  ''' <summary>
  ''' Returns a typed table holding the row with the given ID. An ID that matches nothing returns an
  ''' empty table, not Nothing.
  ''' </summary>
  Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As Integer) As clsDbSecurity.clsDtSecurity
    Try
      Dim strSQL As String = "SELECT [ID], [FormName], [ClassName], [ControlType], [ControlName], [ControlIndex], [ReadDisableCode], " & _
       "[ChangeDisableCode], [ColumnTitle], [DBTimeStamp], [StoreID] " & _
       "FROM [Security] WHERE [ID] = @ID"

      Using myCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
        myCommand.CommandTimeout = 15
        ' The ID goes through a parameter, so the query text is the same for every ID.
        myCommand.Parameters.AddWithValue("@ID", intID)
        Using daDs As New SqlClient.SqlDataAdapter(myCommand)
          Dim dtFill As New clsDtSecurity
          daDs.Fill(dtFill)
          Return dtFill
        End Using
      End Using
    Catch pEx As System.Threading.ThreadAbortException
      Throw
    Catch pEx As Exception
      Throw New ApplicationException("clsDbSecurity.GetDataTable: Error retrieving data from table ""Security"": " & pEx.Message, pEx)
    End Try
  End Function

#End Region

#End Region

End Class
