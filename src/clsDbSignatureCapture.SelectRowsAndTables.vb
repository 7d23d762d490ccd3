Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbSignatureCapture

  ''' <summary>
  ''' Every member is Shared and opens and closes its own connection from
  ''' Settings.RmsConnectionString, so no connection or transaction is shared between calls. This
  ''' overload joins one "=" condition per parameter with AND and returns the first matching row, or
  ''' Nothing.
  ''' </summary>
  Friend Shared Function GetDataRow( _
   ByVal ParamArray aspParams() As SqlParameter _
   ) As clsDrSignatureCapture

    ' Purpose : To retrieve (via a FILL) a row of data from the SignatureCapture table 
    '           based on an variable number of primary key values supplied.

    ' What it returns    : A clsDrSignatureCapture object (Nothing if not row is found) 
    '                      that contains a row of data. 
    '                      (clsDrSignatureCapture inherits from System.Data.DataRow). 
    ' arguments          : aspParams - a variable list (or array) of SqlParameter objects. 
    '                      Each parameter name (with a leading '@') is the name of the column
    '                      being compared and its value is the value to compare with. 
    ' CAUTION!!          : Columns used in the SQL Statement CANNOT contain data having 
    '                      leading or trailing spaces.
    '                      Condition comparisons are unaware of leading or trailing spaces.

    Dim arlWhere As List(Of String)
    Dim spParam As SqlParameter
    Dim strSQL As String

    Try

      ' With no parameters the list stays empty, no WHERE clause is added, and the statement reads
      ' the whole table. The first row of the whole table is then returned.
      arlWhere = New List(Of String)
      strSQL = "SELECT [ID], [StoreID], [TenderEntryID], [ScaleWidth], [ScaleHeight], [Signature], [DBTimeStamp] " _
             & "FROM [SignatureCapture]"

      ' Add a condition for each column in the PK. Append the column name and its value
      ' to the arlWhere array. Force a match only. No wildcards.
      For Each spParam In aspParams
        ' A Nothing entry in aspParams fails here with a NullReferenceException. The
        ' ApplicationException for a missing '@' is raised inside the Try, so the outer handler
        ' wraps it a second time with the method prefix.
        If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        ' The parameter name serves as both the column name and the placeholder, so "@StoreID"
        ' yields "[StoreID] = @StoreID". Trim removes every '@' at either end, and the brackets
        ' quote what is left as one identifier. The name must therefore match a column of
        ' SignatureCapture, or the server rejects the statement.
        arlWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
      Next

      ' If the array has any rows then add them to the SQL statement
      ' to build the WHERE clause. Use the Join function to build a 
      ' string from the array.
      If arlWhere.Count > 0 Then strSQL &= " WHERE " & Join(arlWhere.ToArray, " AND ")

      ' SqlConnection : Create the CommandText, Define the Connection, Open and Close the connection
      ' SqlCommand    : Instantiate, Define the type of command text, Set Active Connection, Define the Command Timeout, Add the parameters
      ' SqlParameter  : Defined in routine arguments (to ensure decent camel syntax is maintained)
      ' SqlDataAdapter: Instantiate, Define the type of command text, Set Active Connection, Define the Command Timeout
      ' Table         : Instantiate, DataAdapter Fill, Reference the Row within the Table
      Using sqlConn As New SqlConnection(Settings.RmsConnectionString)
        sqlConn.Open()

        Using sqlCmd As New SqlCommand(strSQL, sqlConn)
          ' Fifteen seconds, half the SqlCommand default of 30. A query that runs longer raises a
          ' SqlException, which arrives wrapped by the handler below.
          sqlCmd.CommandTimeout = 15
          ' AddRange attaches the caller's own SqlParameter objects to this command. ADO.NET
          ' refuses a parameter that already belongs to another command's collection. Passing the
          ' same instances to a second call therefore raises an ArgumentException, which arrives
          ' wrapped in the ApplicationException below.
          sqlCmd.Parameters.AddRange(aspParams)

          Using sqlDA As New SqlDataAdapter(sqlCmd)

            Using dt As New clsDtSignatureCapture()

              ' The connection is already open, so Fill leaves it open, and the enclosing Using
              ' blocks decide when it closes.
              sqlDA.Fill(dt)

              ' If you got a row then fetch it.
              If dt.Rows.Count > 0 Then
                ' Rows(0) is simply the first row Fill returned. Without ORDER BY, SQL Server
                ' guarantees no order, so when several rows match, the row returned may differ
                ' between calls. When no row matches, the function result is never assigned and
                ' the caller gets Nothing.
                GetDataRow = dt.Rows(0)

              End If

            End Using
          End Using
        End Using

        ' Reached only when every step succeeds. On an exception, End Using still closes and
        ' disposes the connection.
        sqlConn.Close()
      End Using

    Catch ThreadAbortException As Threading.ThreadAbortException
      ' ThreadAbortException is rethrown unchanged, ahead of the general handler, so an aborted
      ' thread is not reported as a data error.
      Throw

    Catch Exception As Exception
      ' Every other failure (connection, timeout, SQL syntax, unknown column) is rethrown as
      ' ApplicationException with the original kept as InnerException. Callers see one exception
      ' type and must read InnerException for the SqlException details.
      Throw New ApplicationException( _
       "clsDbSignatureCapture.GetDataRow: " _
       & "Error retrieving data from table ""SignatureCapture"": " _
       & Exception.Message, Exception)

    End Try

  End Function

  ''' <summary>
  ''' Same contract as the exact-match GetDataRow, except that String values are compared with LIKE.
  ''' With no parameters it returns the first row of the whole table.
  ''' </summary>
  Friend Shared Function GetDataRowLike( _
   ByVal ParamArray aspParams() As SqlParameter _
   ) As clsDrSignatureCapture

    ' Purpose : To retrieve (via a FILL) a row of data from the SignatureCapture table 
    '           based on an variable number of primary key values supplied.


    ' What it returns    : A clsDrSignatureCapture object (Nothing if not row is found)
    '                      that contains a row of data.
    '                      (clsDrSignatureCapture inherits from System.Data.DataRow). 
    ' arguments          : aspParams - a variable list (or array) of SqlParameter objects.
    '                      Each parameter name (with a leading '@') is the name of the column
    '                      being compared and its value is the value to compare with.
    ' CAUTION!!          : Columns used in the SQL Statement CANNOT contain data having
    '                      leading or trailing spaces.
    '                      Condition comparisons are unaware of leading or trailing spaces.

    Dim arlWhere As List(Of String)
    Dim spParam As SqlParameter
    Dim strSQL As String

    Try

      arlWhere = New List(Of String)

      strSQL = "SELECT [ID], [StoreID], [TenderEntryID], [ScaleWidth], [ScaleHeight], [Signature], [DBTimeStamp] " _
             & "FROM [SignatureCapture]"

      ' Add a condition for each column in the Parameter Array. Append the column name and 
      ' its value to the arlWhere array. Strings are compared with LIKE, other values must match.
      For Each spParam In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        ' Only a String value gets LIKE, so the caller puts any % or _ wildcards inside the value
        ' itself. A value of Nothing or DBNull is not a String and falls to "= @name". Under the
        ' default ANSI_NULLS setting, that comparison never matches a NULL column.
        If TypeOf (spParam.Value) Is String Then
          arlWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
        Else
          arlWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
        End If
      Next

      ' If the array has any rows then add them to the SQL statement
      ' to build the WHERE clause. Use the Join function to build a 
      ' string from the array.
      If arlWhere.Count > 0 Then strSQL &= " WHERE " & Join(arlWhere.ToArray, " AND ")

      ' SqlConnection : Create the CommandText, Define the Connection, Open and Close the connection
      ' SqlCommand    : Instantiate, Define the type of command text, Set Active Connection, Define the Command Timeout, Add the parameters
      ' SqlParameter  : Defined in routine arguments (to ensure decent camel syntax is maintained)
      ' SqlDataAdapter: Instantiate, Define the type of command text, Set Active Connection, Define the Command Timeout
      ' Table         : Instantiate, DataAdapter Fill, Reference the Row within the Table
      Using sqlConn As New SqlConnection(Settings.RmsConnectionString)
        sqlConn.Open()

        Using sqlCmd As New SqlCommand(strSQL, sqlConn)
          sqlCmd.CommandTimeout = 15
          sqlCmd.Parameters.AddRange(aspParams)

          Using sqlDA As New SqlDataAdapter(sqlCmd)

            Using dt As New clsDtSignatureCapture()

              sqlDA.Fill(dt)

              ' If you got a row then fetch it.
              If dt.Rows.Count > 0 Then
                ' As above, with several matches the row returned depends on the order the server
                ' delivers, which is not fixed without ORDER BY.
                GetDataRowLike = dt.Rows(0)

              End If

            End Using
          End Using
        End Using

        sqlConn.Close()
      End Using

    Catch ThreadAbortException As Threading.ThreadAbortException
      Throw

    Catch Exception As Exception
      Throw New ApplicationException( _
       "clsDbSignatureCapture.GetDataRow: " _
       & "Error retrieving data from table ""SignatureCapture"": " _
       & Exception.Message, Exception)

    End Try

  End Function

  ''' <summary>
  ''' Looks up a single [ID]. When no row has that ID, the function result stays unassigned and
  ''' Nothing is returned.
  ''' </summary>
  Friend Shared Function GetDataRow( _
   ByVal intID As Integer _
   ) As clsDrSignatureCapture

    ' Purpose : To retrieve (via a Fill) a row of data from the SignatureCapture table based on a PK (integer)

    ' What it returns    : A clsDrSignatureCapture object (Nothing if not row is found)
    '                      that contains a row of data.
    '                      (clsDrSignatureCapture inherits from System.Data.DataRow). 
    ' arguments          : intID
    ' CAUTION!!          : Columns used in the SQL Statement CANNOT contain data having
    '                      leading or trailing spaces.
    '                      Condition comparisons are unaware of leading or trailing spaces.

    Dim strSQL As String

    Try
      strSQL = "SELECT [ID], [StoreID], [TenderEntryID], [ScaleWidth], [ScaleHeight], [Signature], [DBTimeStamp] " _
             & "FROM [SignatureCapture] " _
             & "WHERE [ID] = @ID"

      ' SqlConnection : Create the CommandText, Define the Connection, Open and Close the connection
      ' SqlCommand    : Instantiate, Define the type of command text, Set Active Connection, Define the Command Timeout, Add the parameters
      ' SqlDataAdapter: Instantiate, Define the type of command text, Set Active Connection, Define the Command Timeout
      ' Table: Instantiate, DataAdapter Fill, Reference the Row within the Table
      Using sqlConn As New SqlConnection(Settings.RmsConnectionString)
        sqlConn.Open()

        Using sqlCmd As New SqlCommand(strSQL, sqlConn)
          sqlCmd.CommandTimeout = 15
          ' AddWithValue infers SqlDbType.Int from the Integer argument.
          sqlCmd.Parameters.AddWithValue("@ID", intID)

          Using sqlDA As New SqlDataAdapter(sqlCmd)

            Using dt As New clsDtSignatureCapture()

              sqlDA.Fill(dt)

              ' If you got a row then fetch it.
              If dt.Rows.Count > 0 Then
                GetDataRow = dt.Rows(0)

              End If

            End Using
          End Using
        End Using

        sqlConn.Close()
      End Using

    Catch ThreadAbortException As Threading.ThreadAbortException
      Throw

    Catch Exception As Exception
      Throw New ApplicationException( _
       "clsDbSignatureCapture.GetDataRow: " _
       & "Error retrieving data from table ""SignatureCapture"": " _
       & Exception.Message, Exception)

    End Try

  End Function

  ''' <summary>
  ''' Returns every row unfiltered. An empty SignatureCapture table gives an empty table, not
  ''' Nothing.
  ''' </summary>
  Friend Shared Function GetDataTable() As clsDtSignatureCapture

    ' Purpose : To retrieve (via a FILL) a complete list of SignatureCapture rows from the database.
    ' 
    ' What it returns    : a populated strongly typed SignatureCapture datatable object.
    ' CAUTION!!          : Columns used in the SQL Statement CANNOT contain data having
    '                      leading or trailing spaces.
    '                      Condition comparisons are unaware of leading or trailing spaces.

    Dim strSQL As String
    Dim dt As clsDtSignatureCapture

    Try
      strSQL = "SELECT [ID], [StoreID], [TenderEntryID], [ScaleWidth], [ScaleHeight], [Signature], [DBTimeStamp] " _
             & "FROM [SignatureCapture]"

      ' SqlConnection : Create the CommandText, Define the Connection, Open and Close the connection
      ' SqlCommand    : Instantiate, Define the type of command text, Set Active Connection, Define the Command Timeout, Add the parameters
      ' SqlDataAdapter: Instantiate, Define the type of command text, Set Active Connection, Define the Command Timeout
      ' table         : Instantiate to dim-ed datatable, DataAdapter Fill
      Using sqlConn As New SqlConnection(Settings.RmsConnectionString)
        sqlConn.Open()

        Using sqlCmd As New SqlCommand(strSQL, sqlConn)
          sqlCmd.CommandTimeout = 15

          Using sqlDA As New SqlDataAdapter(sqlCmd)

            ' The table is created outside a Using because it is handed back to the caller, who is
            ' then responsible for it.
            dt = New clsDtSignatureCapture()

            sqlDA.Fill(dt)

            GetDataTable = dt

          End Using
        End Using

        sqlConn.Close()
      End Using

    Catch ThreadAbortException As Threading.ThreadAbortException
      Throw

    Catch Exception As Exception
      Throw New ApplicationException( _
       "clsDbSignatureCapture.GetDataTable: " _
       & "Error retrieving data from table ""SignatureCapture"": " _
       & Exception.Message, Exception)

    End Try

  End Function

  Friend Shared Function GetDataTableSort( _
   ByVal strOrderBy As String _
   ) As clsDtSignatureCapture

    ' Purpose : To retrieve (via a FILL) a complete list of SignatureCapture rows from the database sorted on 1 or more columns.
    ' 
    ' What it returns    : a populated strongly typed SignatureCapture datatable object.
    ' arguments          : strOrderBy() 
    ' CAUTION!!          : Columns used in the SQL Statement CANNOT contain data having
    '                      leading or trailing spaces.
    '                      Condition comparisons are unaware of leading or trailing spaces.

    Dim strSQL As String
    Dim dt As clsDtSignatureCapture

    Try

      ' strOrderBy is appended verbatim to the SQL text, not passed as a parameter. It must be a
      ' valid ORDER BY list such as "[StoreID], [ID] DESC". An empty string leaves "ORDER BY" with
      ' nothing after it, and the server rejects the statement.
      strSQL = "SELECT [ID], [StoreID], [TenderEntryID], [ScaleWidth], [ScaleHeight], [Signature], [DBTimeStamp] " _
             & "FROM [SignatureCapture] " _
             & "ORDER BY " & strOrderBy

      ' SqlConnection : Create the CommandText, Define the Connection, Open and Close the connection
      ' SqlCommand    : Instantiate, Define the type of command text, Set Active Connection, Define the Command Timeout, Add the parameters
      ' SqlDataAdapter: Instantiate, Define the type of command text, Set Active Connection, Define the Command Timeout
      ' table         : Instantiate to dim-ed datatable, DataAdapter Fill
      Using sqlConn As New SqlConnection(Settings.RmsConnectionString)
        sqlConn.Open()

        Using sqlCmd As New SqlCommand(strSQL, sqlConn)
          sqlCmd.CommandTimeout = 15

          Using sqlDA As New SqlDataAdapter(sqlCmd)

            dt = New clsDtSignatureCapture()

            sqlDA.Fill(dt)

            GetDataTableSort = dt

          End Using
        End Using

        sqlConn.Close()
      End Using

    Catch ThreadAbortException As Threading.ThreadAbortException
      Throw

    Catch Exception As Exception
      Throw New ApplicationException( _
       "clsDbSignatureCapture.GetDataTable: " _
       & "Error retrieving data from table ""SignatureCapture"": " _
       & Exception.Message, Exception)

    End Try

  End Function

  ''' <summary>
  ''' Exact-match filter, one "=" condition per parameter joined with AND. No parameters returns
  ''' every row, and no match returns an empty table rather than Nothing.
  ''' </summary>
  Friend Shared Function GetDataTable( _
   ByVal ParamArray aspParams() As SqlParameter _
   ) As clsDtSignatureCapture

    ' Purpose : To retrieve (via a FILL) a list of SignatureCapture rows from the database based on a variable number of
    '           conditions contained in the aspParam parameters.

    ' What it returns    : a populated strongly typed SignatureCapture datatable object
    ' arguments          : aspParams
    ' CAUTION!!          : Columns used in the SQL Statement CANNOT contain data having
    '                      leading or trailing spaces.
    '                      Condition comparisons are unaware of leading or trailing spaces.

    Dim arlWhere As List(Of String)
    Dim spParam As SqlParameter
    Dim strSQL As String
    Dim dt As clsDtSignatureCapture

    Try

      arlWhere = New List(Of String)

      strSQL = "SELECT [ID], [StoreID], [TenderEntryID], [ScaleWidth], [ScaleHeight], [Signature], [DBTimeStamp] " _
             & "FROM [SignatureCapture]"

      ' Add a condition for each column in the Parameter Array. Append the column name and 
      ' its value to the arlWhere array. Force a match only. No wildcards.
      For Each spParam In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        arlWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
      Next

      ' If the array has any rows then add them to the SQL statement
      ' to build the WHERE clause. Use the Join function to build a 
      ' string from the array.
      If arlWhere.Count > 0 Then strSQL &= " WHERE " & Join(arlWhere.ToArray, " AND ")

      ' SqlConnection : Create the CommandText, Define the Connection, Open and Close the connection
      ' SqlCommand    : Instantiate, Define the type of command text, Set Active Connection, Define the Command Timeout, Add the parameters
      ' SqlParameter  : Defined in routine arguments (to ensure decent camel syntax is maintained)
      ' SqlDataAdapter: Instantiate, Define the type of command text, Set Active Connection, Define the Command Timeout
      ' table         : Instantiate to dim-ed datatable, DataAdapter Fill
      Using sqlConn As New SqlConnection(Settings.RmsConnectionString)
        sqlConn.Open()

        Using sqlCmd As New SqlCommand(strSQL, sqlConn)
          sqlCmd.CommandTimeout = 15
          sqlCmd.Parameters.AddRange(aspParams)

          Using sqlDA As New SqlDataAdapter(sqlCmd)

            dt = New clsDtSignatureCapture()

            sqlDA.Fill(dt)

            GetDataTable = dt

          End Using
        End Using

        sqlConn.Close()
      End Using

    Catch ThreadAbortException As Threading.ThreadAbortException
      Throw

    Catch Exception As Exception
      Throw New ApplicationException( _
       "clsDbSignatureCapture.GetDataTable: " _
       & "Error retrieving data from table ""SignatureCapture"": " _
       & Exception.Message, Exception)

    End Try

  End Function

  ''' <summary>
  ''' Same filter as the exact-match GetDataTable, then sorted by strOrderBy. With no parameters it
  ''' sorts the whole table.
  ''' </summary>
  Friend Shared Function GetDataTableSort( _
   ByVal strOrderBy As String, _
   ByVal ParamArray aspParams() As SqlParameter _
   ) As clsDtSignatureCapture

    ' Purpose : To retrieve (via a FILL) a list of SignatureCapture rows from the database based on a variable number of
    '           conditions contained in the aspParam parameters sorted on 1 or more columns.
    ' 
    ' What it returns    : a populated strongly typed SignatureCapture datatable object
    ' arguments          : strOrderBy(), aspParams
    ' CAUTION!!          : Columns used in the SQL Statement CANNOT contain data having
    '                      leading or trailing spaces.
    '                      Condition comparisons are unaware of leading or trailing spaces.

    Dim arlWhere As List(Of String)
    Dim spParam As SqlParameter
    Dim strSQL As String
    Dim dt As clsDtSignatureCapture

    Try

      arlWhere = New List(Of String)

      strSQL = "SELECT [ID], [StoreID], [TenderEntryID], [ScaleWidth], [ScaleHeight], [Signature], [DBTimeStamp] " _
             & "FROM [SignatureCapture]"

      ' Add a condition for each column in the Parameter Array. Append the column name and 
      ' its value to the arlWhere array. Force a match only. No wildcards.
      For Each spParam In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        arlWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
      Next

      ' If the array has any rows then add them to the SQL statement
      ' to build the WHERE clause. Use the Join function to build a 
      ' string from the array.
      If arlWhere.Count > 0 Then strSQL &= " WHERE " & Join(arlWhere.ToArray, " AND ")

      ' ORDER BY must follow the WHERE clause, so this append comes after it. strOrderBy is
      ' inserted verbatim, under the same rule as in the unfiltered sort.
      strSQL &= " ORDER BY " & strOrderBy

      ' SqlConnection : Create the CommandText, Define the Connection, Open and Close the connection
      ' SqlCommand    : Instantiate, Define the type of command text, Set Active Connection, Define the Command Timeout, Add the parameters
      ' SqlParameter  : Defined in routine arguments (to ensure decent camel syntax is maintained)
      ' SqlDataAdapter: Instantiate, Define the type of command text, Set Active Connection, Define the Command Timeout
      ' table         : Instantiate to dim-ed datatable, DataAdapter Fill
      Using sqlConn As New SqlConnection(Settings.RmsConnectionString)
        sqlConn.Open()

        Using sqlCmd As New SqlCommand(strSQL, sqlConn)
          sqlCmd.CommandTimeout = 15
          sqlCmd.Parameters.AddRange(aspParams)

          Using sqlDA As New SqlDataAdapter(sqlCmd)

            dt = New clsDtSignatureCapture()

            sqlDA.Fill(dt)

            GetDataTableSort = dt

          End Using
        End Using

        sqlConn.Close()
      End Using

    Catch ThreadAbortException As Threading.ThreadAbortException
      Throw

    Catch Exception As Exception
      Throw New ApplicationException( _
       "clsDbSignatureCapture.GetDataTable: " _
       & "Error retrieving data from table ""SignatureCapture"": " _
       & Exception.Message, Exception)

    End Try

  End Function

  ''' <summary>
  ''' String values are compared with LIKE and all other values with "=", joined with AND. With no
  ''' parameters every row is returned.
  ''' </summary>
  Friend Shared Function GetDataTableLike( _
   ByVal ParamArray aspParams() As SqlParameter _
   ) As clsDtSignatureCapture

    ' Purpose : To retrieve (via a FILL) a list of SignatureCapture rows from the database based on a variable number of
    '           wildcard condition contained in the aspParam parameters.
    '
    ' What it returns    : a populated strongly typed SignatureCapture datatable object
    ' arguments          : aspParams
    ' CAUTION!!          : Columns used in the SQL Statement CANNOT contain data having
    '                      leading or trailing spaces.
    '                      Condition comparisons are unaware of leading or trailing spaces.

    Dim arlWhere As List(Of String)
    Dim spParam As SqlParameter
    Dim strSQL As String
    Dim dt As clsDtSignatureCapture

    Try

      arlWhere = New List(Of String)

      strSQL = "SELECT [ID], [StoreID], [TenderEntryID], [ScaleWidth], [ScaleHeight], [Signature], [DBTimeStamp] " _
             & "FROM [SignatureCapture]"

      ' Add a condition for each column in the Parameter Array. Append the column name and 
      ' its value to the arlWhere array. Strings are compared with LIKE, other values must match.
      For Each spParam In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        ' The choice between LIKE and "=" follows the runtime type of Value, not the SqlDbType set
        ' on the parameter. A string held in a parameter typed as a number still gets LIKE.
        If TypeOf (spParam.Value) Is String Then
          arlWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
        Else
          arlWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
        End If
      Next

      ' If the array has any rows then add them to the SQL statement
      ' to build the WHERE clause. Use the Join function to build a 
      ' string from the array.
      If arlWhere.Count > 0 Then strSQL &= " WHERE " & Join(arlWhere.ToArray, " AND ")


      ' SqlConnection : Create the CommandText, Define the Connection, Open and Close the connection
      ' SqlCommand    : Instantiate, Define the type of command text, Set Active Connection, Define the Command Timeout, Add the parameters
      ' SqlParameter  : Defined in routine arguments (to ensure decent camel syntax is maintained)
      ' SqlDataAdapter: Instantiate, Define the type of command text, Set Active Connection, Define the Command Timeout
      ' table         : Instantiate to dim-ed datatable, DataAdapter Fill
      Using sqlConn As New SqlConnection(Settings.RmsConnectionString)
        sqlConn.Open()

        Using sqlCmd As New SqlCommand(strSQL, sqlConn)
          sqlCmd.CommandTimeout = 15
          sqlCmd.Parameters.AddRange(aspParams)

          Using sqlDA As New SqlDataAdapter(sqlCmd)

            dt = New clsDtSignatureCapture()

            sqlDA.Fill(dt)

            GetDataTableLike = dt

          End Using
        End Using

        sqlConn.Close()
      End Using

    Catch ThreadAbortException As Threading.ThreadAbortException
      Throw

    Catch Exception As Exception
      Throw New ApplicationException( _
       "clsDbSignatureCapture.GetDataTable: " _
       & "Error retrieving data from table ""SignatureCapture"": " _
       & Exception.Message, Exception)

    End Try

  End Function

  ''' <summary>
  ''' LIKE filter as in GetDataTableLike, followed by ORDER BY. Both the filter values and
  ''' strOrderBy must be in their final SQL form.
  ''' </summary>
  Friend Shared Function GetDataTableLikeSort( _
   ByVal strOrderBy As String, _
   ByVal ParamArray aspParams() As SqlParameter _
   ) As clsDtSignatureCapture

    ' Purpose : To retrieve (via a FILL) a list of SignatureCapture rows from the database based on a variable number of
    '           wildcard condition contained in the aspParam parameters sorted on 1 or more columns.
    '
    ' What it returns    : a populated strongly typed SignatureCapture datatable object
    ' arguments          : strOrderBy, aspParams
    ' CAUTION!!          : Columns used in the SQL Statement CANNOT contain data having
    '                      leading or trailing spaces.
    '                      Condition comparisons are unaware of leading or trailing spaces.

    Dim arlWhere As List(Of String)
    Dim spParam As SqlParameter
    Dim strSQL As String
    Dim dt As clsDtSignatureCapture

    Try

      arlWhere = New List(Of String)

      strSQL = "SELECT [ID], [StoreID], [TenderEntryID], [ScaleWidth], [ScaleHeight], [Signature], [DBTimeStamp] " _
             & "FROM [SignatureCapture]"

      ' Add a condition for each column in the Parameter Array. Append the column name and 
      ' its value to the arlWhere array. Strings are compared with LIKE, other values must match.
      For Each spParam In aspParams
        If Not spParam.ParameterName.StartsWith("@") Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
        If TypeOf (spParam.Value) Is String Then
          arlWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
        Else
          arlWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
        End If
      Next

      ' If the array has any rows then add them to the SQL statement
      ' to build the WHERE clause. Use the Join function to build a 
      ' string from the array.
      If arlWhere.Count > 0 Then strSQL &= " WHERE " & Join(arlWhere.ToArray, " AND ")

      ' ORDER BY is appended after the optional WHERE clause, so it is present even when no
      ' parameters are given.
      strSQL &= " ORDER BY " & strOrderBy

      ' SqlConnection : Create the CommandText, Define the Connection, Open and Close the connection
      ' SqlCommand    : Instantiate, Define the type of command text, Set Active Connection, Define the Command Timeout, Add the parameters
      ' SqlParameter  : Defined in routine arguments (to ensure decent camel syntax is maintained)
      ' SqlDataAdapter: Instantiate, Define the type of command text, Set Active Connection, Define the Command Timeout
      ' table         : Instantiate to dim-ed datatable, DataAdapter Fill
      Using sqlConn As New SqlConnection(Settings.RmsConnectionString)
        sqlConn.Open()

        Using sqlCmd As New SqlCommand(strSQL, sqlConn)
          sqlCmd.CommandTimeout = 15
          sqlCmd.Parameters.AddRange(aspParams)

          Using sqlDA As New SqlDataAdapter(sqlCmd)

            dt = New clsDtSignatureCapture()

            sqlDA.Fill(dt)

            GetDataTableLikeSort = dt

          End Using
        End Using

        sqlConn.Close()
      End Using

    Catch ThreadAbortException As Threading.ThreadAbortException
      Throw

    Catch Exception As Exception
      Throw New ApplicationException( _
       "clsDbSignatureCapture.GetDataTable: " _
       & "Error retrieving data from table ""SignatureCapture"": " _
       & Exception.Message, Exception)

    End Try

  End Function

  ''' <summary>
  ''' Same lookup as GetDataRow(intID), but returned as a table. When no row has the ID, the table
  ''' is empty rather than Nothing.
  ''' </summary>
  Friend Shared Function GetDataTable( _
   ByVal intID As Integer _
   ) As clsDtSignatureCapture

    ' Purpose : To retrieve (via a FILL) a row of data from the SignatureCapture table based on a PK (integer) 
    '           and pass it back as a dataTable.

    ' What it returns    : a populated strongly typed SignatureCapture datatable object
    ' arguments          : intID
    ' CAUTION!!          : Columns used in the SQL Statement CANNOT contain data having
    '                      leading or trailing spaces.
    '                      Condition comparisons are unaware of leading or trailing spaces.

    Dim strSQL As String
    Dim dt As clsDtSignatureCapture

    Try
      strSQL = "SELECT [ID], [StoreID], [TenderEntryID], [ScaleWidth], [ScaleHeight], [Signature], [DBTimeStamp] " _
             & "FROM [SignatureCapture] " _
             & "WHERE [ID] = @ID"

      ' SqlConnection : Create the CommandText, Define the Connection, Open and Close the connection
      ' SqlCommand    : Instantiate, Define the type of command text, Set Active Connection, Define the Command Timeout, Add the parameters
      ' SqlDataAdapter: Instantiate, Define the type of command text, Set Active Connection, Define the Command Timeout
      ' table         : Instantiate to dim-ed datatable, DataAdapter Fill
      Using sqlConn As New SqlConnection(Settings.RmsConnectionString)
        sqlConn.Open()

        Using sqlCmd As New SqlCommand(strSQL, sqlConn)
          sqlCmd.CommandTimeout = 15
          sqlCmd.Parameters.AddWithValue("@ID", intID)

          Using sqlDA As New SqlDataAdapter(sqlCmd)

            dt = New clsDtSignatureCapture()

            sqlDA.Fill(dt)

            GetDataTable = dt

          End Using
        End Using

        sqlConn.Close()
      End Using

    Catch ThreadAbortException As Threading.ThreadAbortException
      Throw

    Catch Exception As Exception
      Throw New ApplicationException( _
       "clsDbSignatureCapture.GetDataTable: " _
       & "Error retrieving data from table ""SignatureCapture"": " _
       & Exception.Message, Exception)

    End Try

  End Function

  Friend Shared Function GetDataTableSort( _
   ByVal strOrderBy As String, _
   ByVal intID As Integer _
   ) As clsDtSignatureCapture

    ' Purpose : To retrieve (via a FILL) a row of data from the SignatureCapture table based on a PK (integer) 
    '           and pass it back as a dataTable. Sort the datatable according to the safe order by string provided.
    ' 
    ' What it returns    : a populated strongly typed SignatureCapture datatable object
    ' arguments          : strOrderBy(), intID
    ' CAUTION!!          : Columns used in the SQL Statement CANNOT contain data having
    '                      leading or trailing spaces.
    '                      Condition comparisons are unaware of leading or trailing spaces.

    Dim strSQL As String
    Dim dt As clsDtSignatureCapture

    Try
      ' The WHERE clause limits the rows to one [ID], so strOrderBy only orders rows that share
      ' that ID. strOrderBy still has to be valid SQL, or the whole statement fails.
      strSQL = "SELECT [ID], [StoreID], [TenderEntryID], [ScaleWidth], [ScaleHeight], [Signature], [DBTimeStamp] " _
             & "FROM [SignatureCapture] " _
             & "WHERE [ID] = @ID " _
             & "ORDER BY " & strOrderBy

      ' SqlConnection : Create the CommandText, Define the Connection, Open and Close the connection
      ' SqlCommand    : Instantiate, Define the type of command text, Set Active Connection, Define the Command Timeout, Add the parameters
      ' SqlDataAdapter: Instantiate, Define the type of command text, Set Active Connection, Define the Command Timeout
      ' table         : Instantiate to dim-ed datatable, DataAdapter Fill
      Using sqlConn As New SqlConnection(Settings.RmsConnectionString)
        sqlConn.Open()

        Using sqlCmd As New SqlCommand(strSQL, sqlConn)
          sqlCmd.CommandTimeout = 15
          sqlCmd.Parameters.AddWithValue("@ID", intID)

          Using sqlDA As New SqlDataAdapter(sqlCmd)

            dt = New clsDtSignatureCapture()

            sqlDA.Fill(dt)

            GetDataTableSort = dt

          End Using
        End Using

        sqlConn.Close()
      End Using

    Catch ThreadAbortException As Threading.ThreadAbortException
      Throw

    Catch Exception As Exception
      Throw New ApplicationException( _
       "clsDbSignatureCapture.GetDataTable: " _
       & "Error retrieving data from table ""SignatureCapture"": " _
       & Exception.Message, Exception)

    End Try

  End Function

End Class
