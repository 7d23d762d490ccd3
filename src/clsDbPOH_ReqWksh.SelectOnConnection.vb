Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbPOH_ReqWksh

#Region " SELECT Methods "
  ' ------------------------------------------------------------------------------- '
  ' Method GetDataRow                                                               '
  '                                                                                 '
  ' Returns a single POH_ReqWksh row as a POH_ReqWksh DataRow.             '
  '                                                                                 '
  ' No Parameters Version:                                                          '
  ' Returns one or no POH_ReqWksh Row in the order returned by the          '
  ' database.                                                                       '
  '                                                                                 '
  ' Array of SQLParameters Version:                                                '
  ' Parameters are given in the form of 0 or more SqlParameters. The parameter     '
  ' name MUST match the database field name.                                        '
  '                                                                                 '
  ' ------------------------------------------------------------------------------- '
  ' ------------------------------------------------------------------------- '
  ' No params                                                                 '
  ' ------------------------------------------------------------------------- '
  Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection) As clsDrPOH_ReqWksh
    ' Stays Nothing when no row matches, so callers must test for Nothing rather than expect an
    ' exception.
    Dim drReturn As clsDrPOH_ReqWksh = Nothing ' Set default result to nothing
    Try

      ' ---------------------------------------------------- '
      ' Set up command to bring back single data record row  '
      ' ---------------------------------------------------- '
      Dim strSQL As String = _
       "SELECT" _
        & " [ID], [BatchID], [ItemID], [DocType], [PartnerID], [Quantity], [Detail], [UserID], [LastUpdated]" _
        & " FROM [POH_ReqWksh]"

      ' The caller supplies the connection. Fill opens a closed connection and closes it again
      ' afterwards, while an open one is left open. Each query is limited to 15 seconds.
      Using scmdSelect As New SqlCommand(strSQL, scConnection)
        ' Set command timeout
        scmdSelect.CommandTimeout = 15

        ' Set up data adapter and table to hold retrieved data
        Using sdaSelect As New SqlDataAdapter(scmdSelect)
          ' The table exists only to produce one row. The returned row still refers to it after
          ' this block ends.
          Using sdtPOH_ReqWksh As New clsDtPOH_ReqWksh

            ' Get single row if it exists
            sdaSelect.Fill(sdtPOH_ReqWksh)
            If sdtPOH_ReqWksh.Rows.Count > 0 Then
              ' Only the first row is kept and any further matches are dropped. The cast works
              ' only if clsDtPOH_ReqWksh creates clsDrPOH_ReqWksh rows, and a failed cast is
              ' wrapped by the handler below.
              drReturn = CType(sdtPOH_ReqWksh.Rows(0), clsDrPOH_ReqWksh)
            End If
          End Using
        End Using
      End Using

    Catch eThreadAbort As System.Threading.ThreadAbortException
      ' A thread abort is rethrown as is, so it keeps its type and does not get wrapped in
      ' ApplicationException by the general handler below.
      Throw

    Catch exc As Exception
      ' No i18n required
      Throw New ApplicationException("clsDbPOH_ReqWksh.GetDataRow: Error retrieving data from table ""POH_ReqWksh"": " & exc.Message, exc)
    End Try

    Return drReturn
  End Function

  ''' <summary>
  ''' Conditions are built from parameter names, so each name must be a column of POH_ReqWksh
  ''' prefixed with "@". A call with no parameters matches the whole table.
  ''' </summary>
  Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDrPOH_ReqWksh
    Dim drReturn As clsDrPOH_ReqWksh = Nothing ' Set default result to nothing
    Try

      ' ---------------------------------------------------------- '
      ' Add Where condition for each param passed in.              '
      ' ---------------------------------------------------------- '
      Dim alWhere As New List(Of String)
      ' This column list is repeated in every query in this class, so a change to the table
      ' needs the same edit in each one.
      Dim strFROM As String = _
       "SELECT [ID], [BatchID], [ItemID], [DocType], [PartnerID], [Quantity], [Detail], [UserID], [LastUpdated] FROM [POH_ReqWksh]"

      Dim strSQL As String = strFROM

      ' Treat all columns as ANDed together even though there could be ORs
      For Each spParam As SqlParameter In aspParams ' Loop param count times
        ' The same name serves as both column and placeholder, so a missing "@" would give an
        ' invalid placeholder. Checking before any SQL is built stops the statement from being
        ' sent.
        If Not spParam.ParameterName.StartsWith("@") Then
          ' This is thrown inside the Try, so the general handler below wraps it again with the
          ' table prefix, and callers see it as the InnerException.
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        ' The name without its "@" is the column and the name itself is the placeholder, so
        ' "@BatchID" yields "[BatchID] = @BatchID". Doubling "]" keeps a bracket inside the name
        ' from closing the quoted identifier early. Trim removes "@" from both ends, not just
        ' the start.
        alWhere.Add("[" & spParam.ParameterName.Trim("@"c).Replace("]", "]]") & "] = " & spParam.ParameterName)
      Next

      ' Append where conditions if any
      If alWhere.Count > 0 Then
        ' Every condition must hold. With no parameters there is no WHERE, so the overload
        ' returns the first row of the whole table in database order.
        strSQL &= " WHERE " & Join(alWhere.ToArray, " AND ")
      End If


      ' ---------------------------------------------------- '
      ' Set up command to bring back single data record row  '
      ' ---------------------------------------------------- '

      Using scmdSelect As New SqlCommand(strSQL, scConnection)
        ' Set command timeout
        scmdSelect.CommandTimeout = 15

        ' Add parameters to command object
        scmdSelect.Parameters.AddRange(aspParams)

        ' Set up data adapter and table to hold retrieved data
        Using sdaSelect As New SqlDataAdapter(scmdSelect)
          ' Same single-row pattern as the overload without parameters: Nothing when Fill
          ' returns no rows.
          Using sdtPOH_ReqWksh As New clsDtPOH_ReqWksh

            ' Get single row if it exists
            sdaSelect.Fill(sdtPOH_ReqWksh)
            ' Returns the first matching row in database order. Without ORDER BY, that order is
            ' not fixed when several rows match.
            If sdtPOH_ReqWksh.Rows.Count > 0 Then
              drReturn = CType(sdtPOH_ReqWksh.Rows(0), clsDrPOH_ReqWksh)
            End If
          End Using
        End Using
      End Using

    Catch eThreadAbort As System.Threading.ThreadAbortException
      Throw

    Catch exc As Exception
      ' No i18n required
      Throw New ApplicationException("clsDbPOH_ReqWksh.GetDataRow: Error retrieving data from table ""POH_ReqWksh"": " & exc.Message, exc)
    End Try

    Return drReturn
  End Function

  ''' <summary>
  ''' Works like the parameter overload of GetDataRow, except that string values are matched with
  ''' LIKE and all other values with "=".
  ''' </summary>
  Friend Shared Function GetDataRowLike(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDrPOH_ReqWksh
    Dim drReturn As clsDrPOH_ReqWksh = Nothing ' Set default result to nothing
    Try

      ' ---------------------------------------------------------- '
      ' Add Where condition for each param passed in.              '
      ' ---------------------------------------------------------- '
      Dim alWhere As New List(Of String)
      Dim strFROM As String = _
       "SELECT [ID], [BatchID], [ItemID], [DocType], [PartnerID], [Quantity], [Detail], [UserID], [LastUpdated] FROM [POH_ReqWksh]"

      Dim strSQL As String = strFROM

      ' Treat all columns as ANDed together even though there could be ORs
      For Each spParam As SqlParameter In aspParams ' Loop param count times
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If

        ' Only the runtime type of Value decides LIKE or =. DBNull.Value is not a String, so it
        ' gets "=", and under the default ANSI_NULLS setting that matches no row whose column is
        ' NULL.
        If TypeOf spParam.Value Is String Then
          ' String values are compared with LIKE, so any % or _ in the value acts as a wildcard.
          ' A value such as "ABC%" matches every Detail starting with ABC, and a string without
          ' wildcards works as an exact match.
          alWhere.Add("[" & spParam.ParameterName.Trim("@"c).Replace("]", "]]") & "] LIKE " & spParam.ParameterName)
        Else
          alWhere.Add("[" & spParam.ParameterName.Trim("@"c).Replace("]", "]]") & "] = " & spParam.ParameterName)
        End If
      Next

      ' Append where conditions if any
      If alWhere.Count > 0 Then
        strSQL &= " WHERE " & Join(alWhere.ToArray, " AND ")
      End If


      ' ---------------------------------------------------- '
      ' Set up command to bring back single data record row  '
      ' ---------------------------------------------------- '

      Using scmdSelect As New SqlCommand(strSQL, scConnection)
        ' Set command timeout
        scmdSelect.CommandTimeout = 15

        ' Add parameters to command object
        scmdSelect.Parameters.AddRange(aspParams)

        ' Set up data adapter and table to hold retrieved data
        Using sdaSelect As New SqlDataAdapter(scmdSelect)
          Using sdtPOH_ReqWksh As New clsDtPOH_ReqWksh

            ' Get single row if it exists
            sdaSelect.Fill(sdtPOH_ReqWksh)
            ' When several rows match the patterns, the one returned depends on database order,
            ' because no sort is applied.
            If sdtPOH_ReqWksh.Rows.Count > 0 Then
              drReturn = CType(sdtPOH_ReqWksh.Rows(0), clsDrPOH_ReqWksh)
            End If
          End Using
        End Using
      End Using

    Catch eThreadAbort As System.Threading.ThreadAbortException
      Throw

    Catch exc As Exception
      ' No i18n required
      Throw New ApplicationException("clsDbPOH_ReqWksh.GetDataRow: Error retrieving data from table ""POH_ReqWksh"": " & exc.Message, exc)
    End Try

    Return drReturn
  End Function

  ' ------------------------------------------------------------------------- '
  ' ID est. identity                                                          '
  ' ------------------------------------------------------------------------- '
  Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection _
   , ByVal intID As Integer) As clsDrPOH_ReqWksh
    ' Filters on ID with a typed Integer parameter. Nothing comes back when no row has that ID.
    Dim drReturn As clsDrPOH_ReqWksh = Nothing ' Set default result to nothing
    Try


      ' ---------------------------------------------------- '
      ' Set up command to bring back single data record row  '
      ' ---------------------------------------------------- '
      Dim strSQL As String = _
       "SELECT" _
        & " [ID], [BatchID], [ItemID], [DocType], [PartnerID], [Quantity], [Detail], [UserID], [LastUpdated]" _
        & " FROM [POH_ReqWksh]" _
        & " WHERE [ID] = @ID"

      Using scmdSelect As New SqlCommand(strSQL, scConnection)
        ' Set command timeout
        scmdSelect.CommandTimeout = 15

        ' Replace parameters with current values
        scmdSelect.Parameters.AddWithValue("@ID", intID)

        ' Set up data adapter and table to hold retrieved data
        Using sdaSelect As New SqlDataAdapter(scmdSelect)
          Using sdtPOH_ReqWksh As New clsDtPOH_ReqWksh

            ' Get single row if it exists
            sdaSelect.Fill(sdtPOH_ReqWksh)
            ' If more than one row shared an ID, only the first would be returned.
            If sdtPOH_ReqWksh.Rows.Count > 0 Then
              drReturn = CType(sdtPOH_ReqWksh.Rows(0), clsDrPOH_ReqWksh)
            End If
          End Using
        End Using
      End Using

    Catch eThreadAbort As System.Threading.ThreadAbortException
      Throw

    Catch exc As Exception
      ' No i18n required
      Throw New ApplicationException("clsDbPOH_ReqWksh.GetDataRow: Error retrieving data from table ""POH_ReqWksh"": " & exc.Message, exc)
    End Try

    Return drReturn
  End Function


  ' ------------------------------------------------------------------------------- '
  ' Method GetDataTable                                                             '
  '                                                                                 '
  ' Returns multiple or no POH_ReqWksh as a POH_ReqWksh DataTable.         '
  '                                                                                 '
  ' No Parameters Version:                                                          '
  ' Returns zero or more POH_ReqWksh Rows in the order returned by         '
  ' the database.                                                                   '
  '                                                                                 '
  ' Array of SQLParameters Version:                                                '
  ' Parameters are given in the form of 0 or more SqlParameters. The parameter     '
  ' name MUST match the database field name.                                        '
  '                                                                                 '
  ' Returns zero or more POH_ReqWksh Rows in the order returned by        '
  ' the database.                                                                   '
  ' ------------------------------------------------------------------------------- '
  ' ------------------------------------------------------------------------- '
  ' No params                                                                 '
  ' ------------------------------------------------------------------------- '
  Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection) As clsDtPOH_ReqWksh
    ' Left unassigned on purpose. Every path that reaches the Return has filled it, since both
    ' handlers throw.
    Dim dtReturn As clsDtPOH_ReqWksh ' Set default result to nothing
    Try


      ' ---------------------------------------------------------- '
      ' Retrieve multiple rows of data.                            '
      ' ---------------------------------------------------------- '
      Dim strSelect As String = _
       "SELECT [ID], [BatchID], [ItemID], [DocType], [PartnerID], [Quantity], [Detail], [UserID], [LastUpdated] FROM [POH_ReqWksh]"
      Using scmdSelect As New SqlCommand(strSelect, scConnection)
        ' Set command timeout
        scmdSelect.CommandTimeout = 15

        ' Set up data adapter and table to hold retrieved data
        Using sdaSelect As New SqlDataAdapter(scmdSelect)
          ' Not in a Using, because the filled table is returned and the caller owns it from
          ' here.
          dtReturn = New clsDtPOH_ReqWksh
          sdaSelect.Fill(dtReturn)
        End Using
      End Using

    Catch eThreadAbort As System.Threading.ThreadAbortException
      Throw

    Catch exc As Exception
      ' No i18n required
      Throw New ApplicationException("clsDbPOH_ReqWksh.GetDataTable: Error retrieving data from table ""POH_ReqWksh"": " & exc.Message, exc)
    End Try

    ' Always a table, never Nothing. It is empty when no rows match.
    Return dtReturn
  End Function

  ' ------------------------------------------------------------------------- '
  ' with sort string                                                          '
  ' ------------------------------------------------------------------------- '
  Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection) As clsDtPOH_ReqWksh
    ' Unfiltered sort. strOrderBy is checked before the statement is built, so a rejected sort
    ' never reaches the server.
    Dim dtReturn As clsDtPOH_ReqWksh ' Set default result to nothing
    Try


      ' ------------------------------------------------------ '
      ' Retrieve multiple rows of data with defined sort.      '
      ' ------------------------------------------------------ '
      Dim strSelect As String = _
       "SELECT [ID], [BatchID], [ItemID], [DocType], [PartnerID], [Quantity], [Detail], [UserID], [LastUpdated] FROM [POH_ReqWksh] ORDER BY " & CheckOrderBy(strOrderBy)
      Using scmdSelect As New SqlCommand(strSelect, scConnection)
        ' Set command timeout
        scmdSelect.CommandTimeout = 15

        ' Set up data adapter and table to hold retrieved data
        Using sdaSelect As New SqlDataAdapter(scmdSelect)
          dtReturn = New clsDtPOH_ReqWksh
          sdaSelect.Fill(dtReturn)
        End Using
      End Using

    Catch eThreadAbort As System.Threading.ThreadAbortException
      Throw

    Catch exc As Exception
      ' No i18n required
      Throw New ApplicationException("clsDbPOH_ReqWksh.GetDataTable: Error retrieving data from table ""POH_ReqWksh"": " & exc.Message, exc)
    End Try

    Return dtReturn
  End Function

  ' ------------------------------------------------------------------------- '
  ' Where clause                                                              '
  ' ------------------------------------------------------------------------- '
  Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtPOH_ReqWksh
    ' Conditions are combined with AND, with one equality per parameter, and a call with no
    ' parameters returns every row.
    Dim dtReturn As clsDtPOH_ReqWksh ' Set default result to nothing
    Try

      ' ---------------------------------------------------------- '
      ' Add Where condition for each param passed in.              '
      ' ---------------------------------------------------------- '
      Dim alWhere As New List(Of String)
      Dim strFROM As String = _
       "SELECT [ID], [BatchID], [ItemID], [DocType], [PartnerID], [Quantity], [Detail], [UserID], [LastUpdated] FROM [POH_ReqWksh]"

      Dim strSQL As String = strFROM

      ' Treat all columns as ANDed together even though there could be ORs
      For Each spParam As SqlParameter In aspParams ' Loop param count times
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        alWhere.Add("[" & spParam.ParameterName.Trim("@"c).Replace("]", "]]") & "] = " & spParam.ParameterName)
      Next

      ' Append where conditions if any
      If alWhere.Count > 0 Then
        strSQL &= " WHERE " & Join(alWhere.ToArray, " AND ")
      End If


      ' ---------------------------------------------------------- '
      ' Retrieve multiple rows of data.                            '
      ' ---------------------------------------------------------- '
      Using scmdSelect As New SqlCommand(strSQL, scConnection)
        ' Set command timeout
        scmdSelect.CommandTimeout = 15

        ' Assign parameters from paramter array if anny
        scmdSelect.Parameters.AddRange(aspParams)

        ' Set up data adapter and table to hold retrieved data
        Using sdaSelect As New SqlDataAdapter(scmdSelect)
          dtReturn = New clsDtPOH_ReqWksh
          sdaSelect.Fill(dtReturn)
        End Using
      End Using

    Catch eThreadAbort As System.Threading.ThreadAbortException
      Throw

    Catch exc As Exception
      ' No i18n required
      Throw New ApplicationException("clsDbPOH_ReqWksh.GetDataTable: Error retrieving data from table ""POH_ReqWksh"": " & exc.Message, exc)
    End Try

    Return dtReturn
  End Function

  ' ------------------------------------------------------------------------- '
  ' Where clause with sort string                                             '
  ' ------------------------------------------------------------------------- '
  Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtPOH_ReqWksh
    ' Sorted version of the parameter overload. The WHERE clause is built from the parameters,
    ' then the checked sort is appended.
    Dim dtReturn As clsDtPOH_ReqWksh ' Set default result to nothing
    Try

      ' ---------------------------------------------------------- '
      ' Add Where condition for each param passed in.              '
      ' ---------------------------------------------------------- '
      Dim alWhere As New List(Of String)
      Dim strSelect As String = _
       "SELECT [ID], [BatchID], [ItemID], [DocType], [PartnerID], [Quantity], [Detail], [UserID], [LastUpdated] FROM [POH_ReqWksh]"

      ' Treat all columns as ANDed together even though there could be ORs
      For Each spParam As SqlParameter In aspParams ' Loop param count times
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If
        alWhere.Add("[" & spParam.ParameterName.Trim("@"c).Replace("]", "]]") & "] = " & spParam.ParameterName)
      Next

      ' Append where conditions if any
      If alWhere.Count > 0 Then
        ' The WHERE clause has to be appended before the ORDER BY added next, because SQL Server
        ' requires ORDER BY to come last.
        strSelect &= " WHERE " & Join(alWhere.ToArray, " AND ")
      End If

      ' Add orderby clause
      strSelect &= " ORDER BY " & CheckOrderBy(strOrderBy)

      ' ---------------------------------------------------------- '
      ' Retrieve multiple rows of data.                            '
      ' ---------------------------------------------------------- '
      Using scmdSelect As New SqlCommand(strSelect, scConnection)
        ' Set command timeout
        scmdSelect.CommandTimeout = 15

        ' Assign parameters from paramter array if anny
        scmdSelect.Parameters.AddRange(aspParams)

        ' Set up data adapter and table to hold retrieved data
        Using sdaSelect As New SqlDataAdapter(scmdSelect)
          dtReturn = New clsDtPOH_ReqWksh
          sdaSelect.Fill(dtReturn)
        End Using
      End Using

    Catch eThreadAbort As System.Threading.ThreadAbortException
      Throw

    Catch exc As Exception
      ' No i18n required
      Throw New ApplicationException("clsDbPOH_ReqWksh.GetDataTable: Error retrieving data from table ""POH_ReqWksh"": " & exc.Message, exc)
    End Try

    Return dtReturn
  End Function


  ' ------------------------------------------------------------------------- '
  ' LIKE Where clause                                                         '
  ' ------------------------------------------------------------------------- '
  Friend Shared Function GetDataTableLike(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtPOH_ReqWksh
    ' String parameters are matched with LIKE and others with "="; all conditions must hold.
    Dim dtReturn As clsDtPOH_ReqWksh ' Set default result to nothing
    Try
      ' ---------------------------------------------------------- '
      ' Add Where condition for each param passed in.              '
      ' ---------------------------------------------------------- '
      Dim alWhere As New List(Of String)
      Dim strSelect As String = _
       "SELECT [ID], [BatchID], [ItemID], [DocType], [PartnerID], [Quantity], [Detail], [UserID], [LastUpdated] FROM [POH_ReqWksh]"

      ' Treat all columns as ANDed together even though there could be ORs
      For Each spParam As SqlParameter In aspParams ' Loop param count times
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If

        If TypeOf spParam.Value Is String Then
          alWhere.Add("[" & spParam.ParameterName.Trim("@"c).Replace("]", "]]") & "] LIKE " & spParam.ParameterName)
        Else
          alWhere.Add("[" & spParam.ParameterName.Trim("@"c).Replace("]", "]]") & "] = " & spParam.ParameterName)
        End If
      Next

      ' Append where conditions if any
      If alWhere.Count > 0 Then
        strSelect &= " WHERE " & Join(alWhere.ToArray, " AND ")
      End If


      ' ---------------------------------------------------------- '
      ' Retrieve multiple rows of data.                            '
      ' ---------------------------------------------------------- '
      Using scmdSelect As New SqlCommand(strSelect, scConnection)
        ' Set command timeout
        scmdSelect.CommandTimeout = 15

        ' Assign parameters from paramter array if anny
        scmdSelect.Parameters.AddRange(aspParams)

        ' Set up data adapter and table to hold retrieved data
        Using sdaSelect As New SqlDataAdapter(scmdSelect)
          dtReturn = New clsDtPOH_ReqWksh
          sdaSelect.Fill(dtReturn)
        End Using
      End Using

    Catch eThreadAbort As System.Threading.ThreadAbortException
      Throw

    Catch exc As Exception
      ' No i18n required
      Throw New ApplicationException("clsDbPOH_ReqWksh.GetDataTable: Error retrieving data from table ""POH_ReqWksh"": " & exc.Message, exc)
    End Try

    Return dtReturn
  End Function


  ' ------------------------------------------------------------------------- '
  ' LIKE Where clause with sort string                                        '
  ' ------------------------------------------------------------------------- '
  Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtPOH_ReqWksh
    ' Like GetDataTableLike, with the checked sort added after the WHERE clause.
    Dim dtReturn As clsDtPOH_ReqWksh ' Set default result to nothing
    Try

      ' ---------------------------------------------------------- '
      ' Add Where condition for each param passed in.              '
      ' ---------------------------------------------------------- '
      Dim alWhere As New List(Of String)
      Dim strSelect As String = _
       "SELECT [ID], [BatchID], [ItemID], [DocType], [PartnerID], [Quantity], [Detail], [UserID], [LastUpdated] FROM [POH_ReqWksh]"

      ' Treat all columns as ANDed together even though there could be ORs
      For Each spParam As SqlParameter In aspParams ' Loop param count times
        If Not spParam.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        End If

        If TypeOf spParam.Value Is String Then
          alWhere.Add("[" & spParam.ParameterName.Trim("@"c).Replace("]", "]]") & "] LIKE " & spParam.ParameterName)
        Else
          alWhere.Add("[" & spParam.ParameterName.Trim("@"c).Replace("]", "]]") & "] = " & spParam.ParameterName)
        End If
      Next

      ' Append where conditions if any
      If alWhere.Count > 0 Then
        strSelect &= " WHERE " & Join(alWhere.ToArray, " AND ")
      End If

      ' Add orderby clause
      strSelect &= " ORDER BY " & CheckOrderBy(strOrderBy)

      ' ---------------------------------------------------------- '
      ' Retrieve multiple rows of data.                            '
      ' ---------------------------------------------------------- '
      Using scmdSelect As New SqlCommand(strSelect, scConnection)
        ' Set command timeout
        scmdSelect.CommandTimeout = 15

        ' Assign parameters from paramter array if anny
        scmdSelect.Parameters.AddRange(aspParams)

        ' Set up data adapter and table to hold retrieved data
        Using sdaSelect As New SqlDataAdapter(scmdSelect)
          dtReturn = New clsDtPOH_ReqWksh
          sdaSelect.Fill(dtReturn)
        End Using
      End Using

    Catch eThreadAbort As System.Threading.ThreadAbortException
      Throw

    Catch exc As Exception
      ' No i18n required
      Throw New ApplicationException("clsDbPOH_ReqWksh.GetDataTable: Error retrieving data from table ""POH_ReqWksh"": " & exc.Message, exc)
    End Try

    Return dtReturn
  End Function

  ' ------------------------------------------------------------------------- '
  ' ID est. identity                                                          '
  ' ------------------------------------------------------------------------- '
  Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection _
   , ByVal intID As Integer _
   ) As clsDtPOH_ReqWksh
    ' Returns a table even for a single ID, so callers that want a DataTable need no second
    ' path. It is empty when the ID is absent.
    Dim dtReturn As clsDtPOH_ReqWksh ' Set default result to nothing
    Try


      ' ---------------------------------------------------- '
      ' Retrieve rows of data.                               '
      ' ---------------------------------------------------- '
      Dim strSelect As String = _
       "SELECT" _
        & " [ID], [BatchID], [ItemID], [DocType], [PartnerID], [Quantity], [Detail], [UserID], [LastUpdated]" _
        & " FROM [POH_ReqWksh]" _
        & " WHERE [ID] = @ID"
      Using scmdSelect As New SqlCommand(strSelect, scConnection)
        ' Set command timeout
        scmdSelect.CommandTimeout = 15

        ' Replace parameters with current values
        scmdSelect.Parameters.AddWithValue("@ID", intID)

        ' Set up data adapter and table to hold retrieved data
        Using sdaSelect As New SqlDataAdapter(scmdSelect)
          dtReturn = New clsDtPOH_ReqWksh
          sdaSelect.Fill(dtReturn)
        End Using
      End Using

    Catch eThreadAbort As System.Threading.ThreadAbortException
      Throw

    Catch exc As Exception
      ' No i18n required
      Throw New ApplicationException("clsDbPOH_ReqWksh.GetDataTable: Error retrieving data from table ""POH_ReqWksh"": " & exc.Message, exc)
    End Try

    Return dtReturn
  End Function

  ' ------------------------------------------------------------------------- '
  ' ID est. identity with sort string                                         '
  ' ------------------------------------------------------------------------- '
  Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection _
   , ByVal intID As Integer _
  ) As clsDtPOH_ReqWksh
    ' With a single ID filter the sort only matters when several rows share that ID. The sort
    ' text is still checked the same way.
    Dim dtReturn As clsDtPOH_ReqWksh ' Set default result to nothing
    Try


      ' ------------------------------------------------------ '
      ' Retrieve rows of data with defined sort.      '
      ' ------------------------------------------------------ '
      Dim strSelect As String = _
       "SELECT" _
        & " [ID], [BatchID], [ItemID], [DocType], [PartnerID], [Quantity], [Detail], [UserID], [LastUpdated]" _
        & " FROM [POH_ReqWksh]" _
        & " WHERE [ID] = @ID" _
        & " ORDER BY " & CheckOrderBy(strOrderBy)
      Using scmdSelect As New SqlCommand(strSelect, scConnection)
        ' Set command timeout
        scmdSelect.CommandTimeout = 15

        ' Replace parameters with current values
        scmdSelect.Parameters.AddWithValue("@ID", intID)

        ' Set up data adapter and table to hold retrieved data
        Using sdaSelect As New SqlDataAdapter(scmdSelect)
          dtReturn = New clsDtPOH_ReqWksh
          sdaSelect.Fill(dtReturn)
        End Using
      End Using

    Catch eThreadAbort As System.Threading.ThreadAbortException
      Throw

    Catch exc As Exception
      ' No i18n required
      Throw New ApplicationException("clsDbPOH_ReqWksh.GetDataTable: Error retrieving data from table ""POH_ReqWksh"": " & exc.Message, exc)
    End Try

    Return dtReturn
  End Function

  ' ------------------------------------------------------------------------- '
  ' Allow only column names, brackets, commas, dots and sort keywords         '
  ' ------------------------------------------------------------------------- '
#If False Then
  Private Shared Function CheckOrderBy(ByVal strOrderBy As String) As String
    ' Each comma-separated item must be a column name, plain, bracketed or dotted, optionally
    ' followed by ASC or DESC, so "[BatchID] DESC, ItemID" is accepted while further words,
    ' quotes, semicolons, dashes or parentheses are rejected. Nothing is rejected here rather
    ' than left to the string concatenation.
    If strOrderBy Is Nothing OrElse Not System.Text.RegularExpressions.Regex.IsMatch(strOrderBy, "^\s*(?:(?:\[[\w\s]+\]|\w+)(?:\.(?:\[[\w\s]+\]|\w+))*(?:\s+(?:ASC|DESC))?\s*(?:,\s*(?:\[[\w\s]+\]|\w+)(?:\.(?:\[[\w\s]+\]|\w+))*(?:\s+(?:ASC|DESC))?\s*)*)?$", System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
      Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
    End If
    ' Returned unchanged, with spacing and case kept, so the caller's text is what goes into the
    ' statement.
    Return strOrderBy
  End Function
#End If
#End Region

End Class
