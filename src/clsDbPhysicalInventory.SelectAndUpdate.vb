' Reads and writes rows of the PhysicalInventory table through SqlClient commands, each with a
' 15-second timeout. The two Update overloads run on a connection and transaction that the caller
' supplies. One sets every data column from typed arguments, and the other builds its SET list
' from the names of SqlParameter objects the caller passes in. Every read method opens its own
' connection from Settings, fills a new typed clsDtPhysicalInventory with a SqlDataAdapter, and
' returns either that table or its first row (Nothing when there are no rows). Filtered reads turn
' each parameter name, such as "@Code", into a column test joined with AND, so a parameter's name
' must equal a column name with "@" in front. Failures other than thread aborts are rethrown as
' ApplicationException, carrying the method name and the original exception.
Option Strict On
Option Explicit On

Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbPhysicalInventory

  ' *********************************************************************
  '  Assumptions : A database transaction is in progress.
  ' *********************************************************************
  Friend Shared Sub Update(ByVal scConnection As SqlConnection, _
                            ByVal stTransaction As SqlTransaction, _
                              ByVal intID As Integer, _
                                ByVal intStoreID As Integer, _
                                  ByVal dtOpenTime As Date?, _
                                    ByVal dtCloseTime As Date?, _
                                      ByVal intStatus As Integer, _
                                        ByVal dtLastRefresh As Date?, _
                                          ByVal strDescription As String, _
                                            ByVal strCode As String)

    ' Overwrites all seven data columns of the row whose ID equals intID. The caller owns the
    ' connection and transaction, and this method does not open, commit or close either of them.
    Dim strSQL As String      ' The SQL statement to be executed.

    Try

      ' ID appears only as the key in the WHERE clause, and DBTimeStamp is not written. If no row
      ' has that ID, the statement changes nothing and no error is raised, because the
      ' affected-row count is not examined.
      strSQL = "UPDATE [PhysicalInventory] " & _
                "SET [StoreID] = @StoreID, " & _
                    "[OpenTime] = @OpenTime, " & _
                    "[CloseTime] = @CloseTime, " & _
                    "[Status] = @Status, " & _
                    "[LastRefresh] = @LastRefresh, " & _
                    "[Description] = @Description, " & _
                    "[Code] = @Code " & _
                  "WHERE [ID] = @ID"

      ' Passing stTransaction enlists the command in the caller's transaction. SqlClient refuses
      ' to run a command on a connection with a pending local transaction unless the command's
      ' Transaction property is set to that transaction.
      Using cmdToExecute As New SqlCommand(strSQL, _
                                            scConnection, _
                                            stTransaction)

        ' A command that runs longer than 15 seconds raises a timeout SqlException, which the
        ' general Catch below wraps like any other failure.
        cmdToExecute.CommandTimeout = 15
        ' The SQL types are stated explicitly instead of being inferred from the values, so each
        ' parameter matches its column's declared type.
        cmdToExecute.Parameters.Add("@ID", SqlDbType.Int).Value = intID
        cmdToExecute.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID

        ' A Date? with no value is sent as DBNull.Value so that the column becomes SQL NULL.
        ' SqlClient treats a parameter whose Value is Nothing as not supplied, and the statement
        ' would then fail for a missing @OpenTime.
        If dtOpenTime.HasValue = False Then
          cmdToExecute.Parameters.Add("@OpenTime", SqlDbType.DateTime).Value = DBNull.Value
        Else
          cmdToExecute.Parameters.Add("@OpenTime", SqlDbType.DateTime).Value = dtOpenTime
        End If

        ' Same NULL handling as @OpenTime: an empty dtCloseTime clears the column.
        If dtCloseTime.HasValue = False Then
          cmdToExecute.Parameters.Add("@CloseTime", SqlDbType.DateTime).Value = DBNull.Value
        Else
          cmdToExecute.Parameters.Add("@CloseTime", SqlDbType.DateTime).Value = dtCloseTime
        End If

        cmdToExecute.Parameters.Add("@Status", SqlDbType.Int).Value = intStatus

        ' Same NULL handling again; a LastRefresh with no value is stored as NULL, not as a
        ' default date.
        If dtLastRefresh.HasValue = False Then
          cmdToExecute.Parameters.Add("@LastRefresh", SqlDbType.DateTime).Value = DBNull.Value
        Else
          cmdToExecute.Parameters.Add("@LastRefresh", SqlDbType.DateTime).Value = dtLastRefresh
        End If

        ' NVarChar parameters added without a size take their size from the length of the string
        ' at execution time.
        cmdToExecute.Parameters.Add("@Description", SqlDbType.NVarChar).Value = strDescription
        cmdToExecute.Parameters.Add("@Code", SqlDbType.NVarChar).Value = strCode
        cmdToExecute.ExecuteNonQuery()
      End Using

    Catch pobjException As System.Threading.ThreadAbortException
      ' A thread abort is passed on as it is, not wrapped, so callers higher up still see a
      ' ThreadAbortException.
      Throw

    Catch pobjException As Exception
      ' Any other failure, including SQL errors and timeouts, is wrapped with the method and table
      ' name. The original exception stays reachable as InnerException, and its message is copied
      ' into the new one.
      Throw New ApplicationException("clsDbPhysicalInventory.Update: " & _
                                    "Error updating record in table " & _
                                      """PhysicalInventory"": " & _
                                        pobjException.Message, _
                                          pobjException)

    End Try

  End Sub

  ' *********************************************************************
  '  Assumptions : A database transaction is in progress.
  ' *********************************************************************
  Friend Shared Sub Update(ByVal scConnection As SqlConnection, _
                            ByVal stTransaction As SqlTransaction, _
                              ByVal intID As Integer, _
                                ByVal ParamArray aspParams() As SqlParameter)

    ' Partial update: only the columns named by aspParams are set. For example, parameters @Status
    ' and @Code produce the SET list "[Status] = @Status, [Code] = @Code", and the row is still
    ' chosen by intID.
    Dim saClauses As New List(Of String)
    Dim strSQL As String      ' The SQL statement to be executed.

    Try

      For Each spCurrent In aspParams
        ' Names are checked before any SQL is sent, so one bad name stops the whole update with
        ' nothing written. This exception is raised inside the Try, so callers receive it wrapped
        ' by the general Catch.
        If spCurrent.ParameterName.StartsWith("@") = False Then
          Throw New ApplicationException("Parameter name missing leading '@'. " & _
                                          "Parameter: " & spCurrent.ParameterName)
        Else
          ' TrimStart removes only leading '@' characters to get the column name. The full
          ' parameter name is then used unchanged as the placeholder, so the two stay in step.
          saClauses.Add("[" & spCurrent.ParameterName.TrimStart("@"c) & "] = " & spCurrent.ParameterName)

        End If
      Next

      ' String.Join puts ", " between the clauses, in the order the parameters were passed.
      strSQL = "UPDATE [PhysicalInventory] " & _
                "SET " & String.Join(", ", saClauses.ToArray) & " " & _
                  "WHERE [ID] = @ID"


      Using cmdToExecute As New SqlCommand(strSQL, _
                                            scConnection, _
                                            stTransaction)

        cmdToExecute.CommandTimeout = 15
        ' @ID comes from intID and is added before the caller's parameters. The caller's own
        ' SqlParameter objects, with their types and values, are then attached to this command.
        cmdToExecute.Parameters.Add("@ID", SqlDbType.Int).Value = intID
        cmdToExecute.Parameters.AddRange(aspParams)
        ' The row count returned by ExecuteNonQuery is discarded here as well, so an ID that
        ' matches no row passes silently.
        cmdToExecute.ExecuteNonQuery()
      End Using

    Catch pobjException As System.Threading.ThreadAbortException
      Throw

    Catch pobjException As Exception
      Throw New ApplicationException("clsDbPhysicalInventory.Update: " & _
                                      "Error updating record in table " & _
                                        """PhysicalInventory"": " & _
                                          pobjException.Message, _
                                            pobjException)

    End Try

  End Sub

  ' *********************************************************************
  '  Purpose     : This Function will return the first Datarow found in
  '                the table.
  ' *********************************************************************
  Friend Shared Function GetDataRow() As clsDbPhysicalInventory.clsDrPhysicalInventory

    ' Returns the first row the server sends for an unfiltered SELECT. With no ORDER BY, the
    ' server decides which row comes first. Returns Nothing when the table is empty.
    Dim drPhysicalInventory As clsDbPhysicalInventory.clsDrPhysicalInventory = Nothing
    Dim strSQL As String      ' The SQL statement to be executed.

    Try

      strSQL = "SELECT [ID], [StoreID], [OpenTime], [CloseTime], " & _
                        "[Status], [LastRefresh], [Description], " & _
                        "[Code], [DBTimeStamp] " & _
                        "FROM [PhysicalInventory]"

      ' Reads use a connection of their own, opened from Settings.RmsConnectionString, not the
      ' connection or transaction passed to Update.
      Using scConnection As New SqlConnection(Settings.RmsConnectionString)
        scConnection.Open()

        Using cmdToExecute As New SqlCommand(strSQL, scConnection)
          Dim daAdaptor As SqlDataAdapter
          Dim dtResults As clsDbPhysicalInventory.clsDtPhysicalInventory

          cmdToExecute.CommandTimeout = 15

          ' The adapter fills the typed table with every row the query returns, even though only
          ' the first is kept.
          daAdaptor = New SqlDataAdapter(cmdToExecute)
          Using daAdaptor
            dtResults = New clsDbPhysicalInventory.clsDtPhysicalInventory
            Using dtResults
              daAdaptor.Fill(dtResults)

              If dtResults.Rows.Count > 0 Then
                ' The cast relies on clsDtPhysicalInventory producing rows of type
                ' clsDrPhysicalInventory.
                drPhysicalInventory = CType(dtResults.Rows(0), clsDbPhysicalInventory.clsDrPhysicalInventory)
              End If

            End Using
          End Using
        End Using
        ' The Using block around the connection also disposes it, which closes it if an exception
        ' skips this explicit Close.
        scConnection.Close()
      End Using

    Catch pobjException As System.Threading.ThreadAbortException
      Throw

    Catch pobjException As Exception
      Throw New ApplicationException("clsDbPhysicalInventory.GetDataRow: " & _
              "Error retrieving data from table ""PhysicalInventory"": " & _
              pobjException.Message, _
              pobjException)

    End Try

    ' Nothing here means no row was found; errors reach the caller as exceptions, not as Nothing.
    Return drPhysicalInventory

  End Function

  ' *********************************************************************
  '  Purpose     : This Sub will return a single Datarow based on the
  '                the values passed as parameters.
  ' *********************************************************************
  Friend Shared Function GetDataRow(ByVal ParamArray aspParams() As SqlParameter) As clsDbPhysicalInventory.clsDrPhysicalInventory

    ' Returns the first row that equals all of the given parameters. With no parameters there is
    ' no WHERE clause, and the result is the same as from the parameterless overload.
    Dim drPhysicalInventory As clsDbPhysicalInventory.clsDrPhysicalInventory = Nothing
    Dim saClauses As New List(Of String)
    Dim strSQL As String      ' The SQL statement to be executed.

    Try

      strSQL = "SELECT [ID], [StoreID], [OpenTime], [CloseTime], " & _
                        "[Status], [LastRefresh], [Description], " & _
                        "[Code], [DBTimeStamp] " & _
                  "FROM [PhysicalInventory]"

      For Each spCurrent In aspParams
        If spCurrent.ParameterName.StartsWith("@") = False Then
          Throw New ApplicationException("Parameter name missing leading '@'. " & _
                                          "Parameter: " & spCurrent.ParameterName)
        Else
          ' Trim strips '@' from both ends of the name, so "@StoreID" maps to column [StoreID] and
          ' placeholder @StoreID.
          saClauses.Add("[" & spCurrent.ParameterName.Trim("@"c) & "] = " & spCurrent.ParameterName)

        End If
      Next

      If saClauses.Count > 0 Then
        ' Clauses are joined with AND. For example, @StoreID and @Status give " WHERE [StoreID] =
        ' @StoreID AND [Status] = @Status", so a row must meet both tests. Join here is the Visual
        ' Basic Strings.Join function.
        strSQL &= " WHERE " & Join(saClauses.ToArray, " AND ")
      End If

      Using scConnection As New SqlConnection(Settings.RmsConnectionString)
        scConnection.Open()

        Using cmdToExecute As New SqlCommand(strSQL, scConnection)
          Dim daAdaptor As SqlDataAdapter
          Dim dtResults As clsDbPhysicalInventory.clsDtPhysicalInventory

          cmdToExecute.CommandTimeout = 15

          ' These are the same parameter objects whose names built the WHERE text, so each
          ' placeholder receives a value.
          cmdToExecute.Parameters.AddRange(aspParams)

          daAdaptor = New SqlDataAdapter(cmdToExecute)
          Using daAdaptor
            dtResults = New clsDbPhysicalInventory.clsDtPhysicalInventory
            Using dtResults
              daAdaptor.Fill(dtResults)

              If dtResults.Rows.Count > 0 Then
                drPhysicalInventory = CType(dtResults.Rows(0), clsDbPhysicalInventory.clsDrPhysicalInventory)
              End If

            End Using
          End Using
        End Using
        scConnection.Close()
      End Using

    Catch pobjException As System.Threading.ThreadAbortException
      Throw

    Catch pobjException As Exception
      Throw New ApplicationException("clsDbPhysicalInventory.GetDataRow: " & _
              "Error retrieving data from table ""PhysicalInventory"": " & _
              pobjException.Message, _
              pobjException)

    End Try

    Return drPhysicalInventory

  End Function

  ' *********************************************************************
  '  Purpose     : This Sub will return a single Datarow based on the
  '                the values passed as parameters.
  ' *********************************************************************
  Friend Shared Function GetDataRowLike(ByVal ParamArray aspParams() As SqlParameter) As clsDbPhysicalInventory.clsDrPhysicalInventory

    ' Works like the parameterised GetDataRow, except that string-valued parameters are compared
    ' with LIKE. The caller therefore supplies any % or _ wildcards inside the value.
    Dim drPhysicalInventory As clsDbPhysicalInventory.clsDrPhysicalInventory = Nothing
    Dim saClauses As New List(Of String)
    Dim strSQL As String      ' The SQL statement to be executed.

    Try

      strSQL = "SELECT [ID], [StoreID], [OpenTime], [CloseTime], " & _
                        "[Status], [LastRefresh], [Description], " & _
                        "[Code], [DBTimeStamp] " & _
                  "FROM [PhysicalInventory]"

      For Each spCurrent In aspParams
        If spCurrent.ParameterName.StartsWith("@") = False Then
          Throw New ApplicationException("Parameter name missing leading '@'. " & _
                                          "Parameter: " & spCurrent.ParameterName)
        Else
          ' The choice depends on the runtime type of Value. A String such as "INV%" for @Code
          ' gives "[Code] LIKE @Code", while an Integer or Date value gives an equality test.
          If TypeOf spCurrent.Value Is String Then
            saClauses.Add("[" & spCurrent.ParameterName.Trim("@"c) & "] LIKE " & spCurrent.ParameterName)
          Else
            saClauses.Add("[" & spCurrent.ParameterName.Trim("@"c) & "] = " & spCurrent.ParameterName)
          End If

        End If
      Next

      If saClauses.Count > 0 Then
        strSQL &= " WHERE " & Join(saClauses.ToArray, " AND ")
      End If

      Using scConnection As New SqlConnection(Settings.RmsConnectionString)
        scConnection.Open()

        Using cmdToExecute As New SqlCommand(strSQL, scConnection)
          Dim daAdaptor As SqlDataAdapter
          Dim dtResults As clsDbPhysicalInventory.clsDtPhysicalInventory

          cmdToExecute.CommandTimeout = 15

          cmdToExecute.Parameters.AddRange(aspParams)

          daAdaptor = New SqlDataAdapter(cmdToExecute)
          Using daAdaptor
            dtResults = New clsDbPhysicalInventory.clsDtPhysicalInventory
            Using dtResults
              daAdaptor.Fill(dtResults)

              ' When several rows match the pattern, only the first one the server returns is
              ' kept.
              If dtResults.Rows.Count > 0 Then
                drPhysicalInventory = CType(dtResults.Rows(0), clsDbPhysicalInventory.clsDrPhysicalInventory)
              End If

            End Using
          End Using
        End Using
        scConnection.Close()
      End Using

    Catch pobjException As System.Threading.ThreadAbortException
      Throw

    Catch pobjException As Exception
      Throw New ApplicationException("clsDbPhysicalInventory.GetDataRow: " & _
              "Error retrieving data from table ""PhysicalInventory"": " & _
              pobjException.Message, _
              pobjException)

    End Try

    Return drPhysicalInventory

  End Function

  ' *********************************************************************
  '  Purpose     : This Sub will return a single Datarow based on the
  '                the values passed as parameters on the ID column.
  ' *********************************************************************
  Friend Shared Function GetDataRow(ByVal intID As Integer) As clsDbPhysicalInventory.clsDrPhysicalInventory

    ' Looks up a single row by its key, returning Nothing if no row has that ID.
    Dim drPhysicalInventory As clsDbPhysicalInventory.clsDrPhysicalInventory = Nothing
    Dim strSQL As String      ' The SQL statement to be executed.

    Try

      strSQL = "SELECT [ID], [StoreID], [OpenTime], [CloseTime], " & _
                        "[Status], [LastRefresh], [Description], " & _
                        "[Code], [DBTimeStamp] " & _
                        "FROM [PhysicalInventory] " & _
                        "WHERE [ID] = @ID"

      Using scConnection As New SqlConnection(Settings.RmsConnectionString)
        scConnection.Open()

        Using cmdToExecute As New SqlCommand(strSQL, scConnection)
          Dim daAdaptor As SqlDataAdapter
          Dim dtResults As clsDbPhysicalInventory.clsDtPhysicalInventory

          cmdToExecute.CommandTimeout = 15

          ' AddWithValue infers the SQL type from the Integer argument, which gives an Int
          ' parameter matching [ID].
          cmdToExecute.Parameters.AddWithValue("@ID", intID)

          daAdaptor = New SqlDataAdapter(cmdToExecute)
          Using daAdaptor
            dtResults = New clsDbPhysicalInventory.clsDtPhysicalInventory
            Using dtResults
              daAdaptor.Fill(dtResults)

              If dtResults.Rows.Count > 0 Then
                drPhysicalInventory = CType(dtResults.Rows(0), clsDbPhysicalInventory.clsDrPhysicalInventory)
              End If

            End Using
          End Using
        End Using
        scConnection.Close()
      End Using

    Catch pobjException As System.Threading.ThreadAbortException
      Throw

    Catch pobjException As Exception
      Throw New ApplicationException("clsDbPhysicalInventory.GetDataRow: " & _
              "Error retrieving data from table ""PhysicalInventory"": " & _
              pobjException.Message, _
              pobjException)

    End Try

    Return drPhysicalInventory

  End Function
  ' *********************************************************************
  '  Purpose     : This Sub will return all Datarows found in the view 
  '                or table that the object is based on.
  ' *********************************************************************
  Friend Shared Function GetDataTable() As clsDbPhysicalInventory.clsDtPhysicalInventory

    ' Returns every row of the table in a new typed table. An empty table produces an empty
    ' result, not Nothing.
    Dim dtPhysicalInventory As clsDbPhysicalInventory.clsDtPhysicalInventory
    Dim strSQL As String      ' The SQL statement to be executed.

    Try

      strSQL = "SELECT [ID], [StoreID], [OpenTime], [CloseTime], " & _
                      "[Status], [LastRefresh], [Description], " & _
                      "[Code], [DBTimeStamp] " & _
                "FROM [PhysicalInventory]"

      Using scConnection As New SqlConnection(Settings.RmsConnectionString)
        scConnection.Open()

        Using cmdToExecute As New SqlCommand(strSQL, scConnection)
          Dim daAdaptor As SqlDataAdapter

          cmdToExecute.CommandTimeout = 15

          daAdaptor = New SqlDataAdapter(cmdToExecute)
          Using daAdaptor
            ' The filled table is not disposed here because it is the return value; the caller
            ' owns it once the method returns.
            dtPhysicalInventory = New clsDbPhysicalInventory.clsDtPhysicalInventory
            daAdaptor.Fill(dtPhysicalInventory)

          End Using
        End Using
        scConnection.Close()
      End Using

    Catch pobjException As System.Threading.ThreadAbortException
      Throw

    Catch pobjException As Exception
      Throw New ApplicationException("clsDbPhysicalInventory.GetDataTable: " & _
              "Error retrieving data from table ""PhysicalInventory"": " & _
          pobjException.Message, _
          pobjException)

    End Try

    ' The table is disconnected: the connection is already closed, so the caller can read and
    ' change it without any database link.
    Return dtPhysicalInventory

  End Function
  ' *********************************************************************
  '  Purpose     : This Sub will return all Datarows found in the view 
  '                or table that the object is based on, sorted by an
  '                order by clause.
  ' *********************************************************************
  Friend Shared Function GetDataTableSort(ByVal strOrderBy As String) As clsDbPhysicalInventory.clsDtPhysicalInventory

    ' Returns all rows ordered by strOrderBy, which is appended to the SQL as raw text, for
    ' example "[OpenTime] DESC, [ID]". ORDER BY needs column expressions, not values, so it cannot
    ' be sent as a parameter.
    Dim dtPhysicalInventory As clsDbPhysicalInventory.clsDtPhysicalInventory
    Dim strSQL As String      ' The SQL statement to be executed.

    Try

      If strOrderBy IsNot Nothing AndAlso _
          (strOrderBy.Contains(";") OrElse strOrderBy.Contains("--") OrElse _
           strOrderBy.Contains("/*") OrElse strOrderBy.Contains("'")) Then
        Throw New ApplicationException("Invalid order by clause: " & strOrderBy)
      End If

      ' The ORDER BY text follows the FROM clause directly, since this overload has no filter.
      strSQL = "SELECT [ID], [StoreID], [OpenTime], [CloseTime], " & _
                      "[Status], [LastRefresh], [Description], " & _
                      "[Code], [DBTimeStamp] " & _
                "FROM [PhysicalInventory] " & _
                  "ORDER BY " & strOrderBy

      Using scConnection As New SqlConnection(Settings.RmsConnectionString)
        scConnection.Open()

        Using cmdToExecute As New SqlCommand(strSQL, scConnection)
          Dim daAdaptor As SqlDataAdapter

          cmdToExecute.CommandTimeout = 15

          daAdaptor = New SqlDataAdapter(cmdToExecute)
          Using daAdaptor
            dtPhysicalInventory = New clsDbPhysicalInventory.clsDtPhysicalInventory
            daAdaptor.Fill(dtPhysicalInventory)

          End Using
        End Using
        scConnection.Close()
      End Using

    Catch pobjException As System.Threading.ThreadAbortException
      Throw

    Catch pobjException As Exception
      Throw New ApplicationException("clsDbPhysicalInventory.GetDataTable: " & _
              "Error retrieving data from table ""PhysicalInventory"": " & _
          pobjException.Message, _
          pobjException)

    End Try

    Return dtPhysicalInventory

  End Function

  ' *********************************************************************
  '  Purpose     : This Sub will return all Datarows found in the view 
  '                or table that the object is based on, matching the
  '                provided parameters.
  ' *********************************************************************
  Friend Shared Function GetDataTable(ByVal ParamArray aspParams() As SqlParameter) As clsDbPhysicalInventory.clsDtPhysicalInventory

    ' Returns every row equal to all of the given parameters, or every row of the table when none
    ' are passed.
    Dim dtPhysicalInventory As clsDbPhysicalInventory.clsDtPhysicalInventory
    Dim saClauses As New List(Of String)
    Dim strSQL As String      ' The SQL statement to be executed.

    Try

      strSQL = "SELECT [ID], [StoreID], [OpenTime], [CloseTime], " & _
                      "[Status], [LastRefresh], [Description], " & _
                      "[Code], [DBTimeStamp] " & _
                "FROM [PhysicalInventory]"

      For Each spCurrent In aspParams
        If spCurrent.ParameterName.StartsWith("@") = False Then
          Throw New ApplicationException("Parameter name missing leading '@'. " & _
                                          "Parameter: " & spCurrent.ParameterName)
        Else
          ' For example, "@Status" with value 2 adds "[Status] = @Status", which selects only rows
          ' whose Status is 2.
          saClauses.Add("[" & spCurrent.ParameterName.Trim("@"c) & "] = " & spCurrent.ParameterName)

        End If
      Next

      If saClauses.Count > 0 Then
        strSQL &= " WHERE " & Join(saClauses.ToArray, " AND ")
      End If

      Using scConnection As New SqlConnection(Settings.RmsConnectionString)
        scConnection.Open()

        Using cmdToExecute As New SqlCommand(strSQL, scConnection)
          Dim daAdaptor As SqlDataAdapter

          cmdToExecute.CommandTimeout = 15

          ' The placeholders in the WHERE text are bound by name to these attached parameter
          ' objects.
          cmdToExecute.Parameters.AddRange(aspParams)

          daAdaptor = New SqlDataAdapter(cmdToExecute)
          Using daAdaptor
            dtPhysicalInventory = New clsDbPhysicalInventory.clsDtPhysicalInventory
            daAdaptor.Fill(dtPhysicalInventory)

          End Using
        End Using
        scConnection.Close()
      End Using

    Catch pobjException As System.Threading.ThreadAbortException
      Throw

    Catch pobjException As Exception
      Throw New ApplicationException("clsDbPhysicalInventory.GetDataTable: " & _
              "Error retrieving data from table ""PhysicalInventory"": " & _
          pobjException.Message, _
          pobjException)

    End Try

    Return dtPhysicalInventory

  End Function

  ' *********************************************************************
  '  Purpose     : This Sub will return all Datarows found in the view 
  '                or table that the object is based on, matching the
  '                provided parameters, sorted by an order by clause.
  ' *********************************************************************
  Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, _
                                            ByVal ParamArray aspParams() As SqlParameter) As clsDbPhysicalInventory.clsDtPhysicalInventory

    ' Combines the equality filter of the parameterised GetDataTable with the raw ORDER BY text of
    ' GetDataTableSort. The ORDER BY is appended after the WHERE clause, which is the order SQL
    ' requires.
    Dim dtPhysicalInventory As clsDbPhysicalInventory.clsDtPhysicalInventory
    Dim saClauses As New List(Of String)
    Dim strSQL As String      ' The SQL statement to be executed.

    Try

      strSQL = "SELECT [ID], [StoreID], [OpenTime], [CloseTime], " & _
                      "[Status], [LastRefresh], [Description], " & _
                      "[Code], [DBTimeStamp] " & _
                "FROM [PhysicalInventory]"

      For Each spCurrent In aspParams
        If spCurrent.ParameterName.StartsWith("@") = False Then
          Throw New ApplicationException("Parameter name missing leading '@'. " & _
                                          "Parameter: " & spCurrent.ParameterName)
        Else
          saClauses.Add("[" & spCurrent.ParameterName.Trim("@"c) & "] = " & spCurrent.ParameterName)

        End If
      Next

      If saClauses.Count > 0 Then
        strSQL &= " WHERE " & Join(saClauses.ToArray, " AND ")
      End If

      ' Here the order-by text is checked after the WHERE text is built, but still before any
      ' connection is opened.
      If strOrderBy IsNot Nothing AndAlso _
          (strOrderBy.Contains(";") OrElse strOrderBy.Contains("--") OrElse _
           strOrderBy.Contains("/*") OrElse strOrderBy.Contains("'")) Then
        Throw New ApplicationException("Invalid order by clause: " & strOrderBy)
      End If

      ' The sort text follows the WHERE clause, giving SQL such as "... WHERE [StoreID] = @StoreID
      ' ORDER BY [OpenTime]".
      strSQL &= " ORDER BY " & strOrderBy


      Using scConnection As New SqlConnection(Settings.RmsConnectionString)
        scConnection.Open()

        Using cmdToExecute As New SqlCommand(strSQL, scConnection)
          Dim daAdaptor As SqlDataAdapter

          cmdToExecute.CommandTimeout = 15

          cmdToExecute.Parameters.AddRange(aspParams)

          daAdaptor = New SqlDataAdapter(cmdToExecute)
          Using daAdaptor
            dtPhysicalInventory = New clsDbPhysicalInventory.clsDtPhysicalInventory
            daAdaptor.Fill(dtPhysicalInventory)

          End Using
        End Using
        scConnection.Close()
      End Using

    Catch pobjException As System.Threading.ThreadAbortException
      Throw

    Catch pobjException As Exception
      Throw New ApplicationException("clsDbPhysicalInventory.GetDataTable: " & _
              "Error retrieving data from table ""PhysicalInventory"": " & _
          pobjException.Message, _
          pobjException)

    End Try

    Return dtPhysicalInventory

  End Function

  ' *********************************************************************
  '  Purpose     : This Sub will return all Datarows found in the view 
  '                or table that the object is based on, matching the
  '                provided parameters (LIKE for string values).
  ' *********************************************************************
  Friend Shared Function GetDataTableLike(ByVal ParamArray aspParams() As SqlParameter) As clsDbPhysicalInventory.clsDtPhysicalInventory

    ' Returns every row that matches all of the parameters, using LIKE for string values and
    ' equality for others, as GetDataRowLike does for a single row.
    Dim dtPhysicalInventory As clsDbPhysicalInventory.clsDtPhysicalInventory
    Dim saClauses As New List(Of String)
    Dim strSQL As String      ' The SQL statement to be executed.

    Try

      strSQL = "SELECT [ID], [StoreID], [OpenTime], [CloseTime], " & _
                      "[Status], [LastRefresh], [Description], " & _
                      "[Code], [DBTimeStamp] " & _
                "FROM [PhysicalInventory]"

      For Each spCurrent In aspParams
        If spCurrent.ParameterName.StartsWith("@") = False Then
          Throw New ApplicationException("Parameter name missing leading '@'. " & _
                                          "Parameter: " & spCurrent.ParameterName)
        Else
          ' A string with no wildcard, such as "A1", matches only values equal to it. Where the
          ' wildcard goes is the caller's choice, for example "%A1%" for contains or "A1%" for
          ' starts-with.
          If TypeOf spCurrent.Value Is String Then
            saClauses.Add("[" & spCurrent.ParameterName.Trim("@"c) & "] LIKE " & spCurrent.ParameterName)
          Else
            saClauses.Add("[" & spCurrent.ParameterName.Trim("@"c) & "] = " & spCurrent.ParameterName)
          End If
        End If
      Next

      If saClauses.Count > 0 Then
        strSQL &= " WHERE " & Join(saClauses.ToArray, " AND ")
      End If

      Using scConnection As New SqlConnection(Settings.RmsConnectionString)
        scConnection.Open()

        Using cmdToExecute As New SqlCommand(strSQL, scConnection)
          Dim daAdaptor As SqlDataAdapter

          cmdToExecute.CommandTimeout = 15

          ' The parameter values themselves, wildcards included, are sent unchanged; no characters
          ' are added or escaped here.
          cmdToExecute.Parameters.AddRange(aspParams)

          daAdaptor = New SqlDataAdapter(cmdToExecute)
          Using daAdaptor
            dtPhysicalInventory = New clsDbPhysicalInventory.clsDtPhysicalInventory
            daAdaptor.Fill(dtPhysicalInventory)

          End Using
        End Using
        scConnection.Close()
      End Using

    Catch pobjException As System.Threading.ThreadAbortException
      Throw

    Catch pobjException As Exception
      Throw New ApplicationException("clsDbPhysicalInventory.GetDataTable: " & _
              "Error retrieving data from table ""PhysicalInventory"": " & _
          pobjException.Message, _
          pobjException)

    End Try

    ' The caller receives a filled, disconnected table whose connection is already closed.
    Return dtPhysicalInventory

  End Function

End Class
