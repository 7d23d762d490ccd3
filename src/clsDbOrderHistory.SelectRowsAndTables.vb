' Reads rows of the OrderHistory table into the typed table clsDtOrderHistory, returning either
' the whole filled table or only its first row as a clsDrOrderHistory. Each method opens its own
' connection from Settings.RmsConnectionString, runs one SELECT over the same ten columns with a
' 15-second timeout, fills a new typed table and closes the connection, so no state is kept
' between calls. Filters come in three forms: a fixed match on ID, equality tests built from the
' names of the SqlParameters passed in, and a LIKE form that tests string values with LIKE. The
' Sort methods send the caller's ORDER BY text through CheckOrderBy before adding it to the SQL.
' Any failure other than a thread abort reaches the caller as an ApplicationException that names
' the method and keeps the original as its inner exception.
Partial Friend NotInheritable Class clsDbOrderHistory


#Region " Select (Row) Methods "

   ' GetDataRow - Returns first row from result of "SELECT * "
   Friend Shared Function GetDataRow() As clsDrOrderHistory
      ' Stays Nothing when the table is empty, so callers must test for Nothing rather than expect
      ' an exception.
      Dim dr As clsDrOrderHistory = Nothing
      Try
         ' There is no WHERE or ORDER BY, so the row returned is whichever one the server sends
         ' first, and that order is not fixed.
         Const cstrSql As String = "SELECT [ID], [StoreID], [BatchNumber], [Date], [OrderID], [CashierID], [DeltaDeposit], [TransactionNumber], [Comment], [DBTimeStamp] FROM [OrderHistory]"

         ' The Using block closes and disposes the connection even when Open, Fill or the cast
         ' throws, so no connection is left open on the error path.
         Using cnn As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
            cnn.Open()
            Using cmd As New SqlClient.SqlCommand(cstrSql, cnn)
               ' Fifteen seconds. A query that runs longer fails with a SqlException, which
               ' reaches the caller wrapped by the catch below.
               cmd.CommandTimeout = 15
               Using da As New SqlClient.SqlDataAdapter(cmd)
                  Using dt As New clsDtOrderHistory
                     ' Fill opens no connection of its own here because the connection is already
                     ' open, and it adds every returned row to the typed table.
                     da.Fill(dt)
                     If dt.Rows.Count > 0 Then
                        ' The cast works only because the typed table builds its rows as
                        ' clsDrOrderHistory. If it did not, the InvalidCastException would surface
                        ' wrapped in an ApplicationException.
                        dr = DirectCast(dt.Rows(0), clsDrOrderHistory)
                     End If
                  End Using
               End Using
            End Using
            ' Closing explicitly inside the Using changes nothing, since disposal would close the
            ' connection anyway.
            cnn.Close()
         End Using
      Catch exThreadAbort As System.Threading.ThreadAbortException
         ' A thread abort is rethrown as it is, so it is not turned into an ApplicationException
         ' like every other error.
         Throw
      Catch ex As Exception
         ' The message joins a fixed prefix with the inner message, and the original exception
         ' stays available as InnerException for its type and stack.
         Throw New ApplicationException( _
            "clsDbOrderHistory.GetDataRow: Error retrieving data from table ""OrderHistory"": " & _
            ex.Message, ex)
      End Try

      ' On success this is either the first row or Nothing. On failure the method throws instead
      ' of returning.
      Return dr
   End Function

   ' GetDataRow - Returns first row from result of "SELECT * " with WHERE clause
   Friend Shared Function GetDataRow( _
         ByVal ParamArray aspParams() As SqlClient.SqlParameter _
         ) As clsDrOrderHistory
      ' Same contract as the overload without parameters: the first matching row, or Nothing when
      ' nothing matches.
      Dim dr As clsDrOrderHistory = Nothing
      Try
         ' Collects one "[column] = @name" condition per parameter, and these are joined with AND
         ' afterwards.
         Dim lst As New List(Of String)
         Dim strSql As String = "SELECT [ID], [StoreID], [BatchNumber], [Date], [OrderID], [CashierID], [DeltaDeposit], [TransactionNumber], [Comment], [DBTimeStamp] FROM [OrderHistory]"

         ' Make sure all parameters are prefaced with "@", and build WHERE clause 
         For Each sp As SqlClient.SqlParameter In aspParams
            ' The check runs before any SQL is built, so a bad name fails fast. That
            ' ApplicationException is then wrapped again by the outer catch.
            If Not sp.ParameterName.StartsWith("@") Then _
               Throw New ApplicationException( _
                  "Parameter name missing leading '@'. Parameter: " & _
                  sp.ParameterName _
                  )
            ' The column name is the parameter name with its '@' characters trimmed from both
            ' ends. For example, "@StoreID" gives "[StoreID] = @StoreID".
            lst.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
         Next sp

         ' Format WHERE clause
         If lst.Count > 0 Then
            ' Two parameters @StoreID and @BatchNumber give " WHERE [StoreID] = @StoreID AND
            ' [BatchNumber] = @BatchNumber". With no parameters there is no WHERE, so the first
            ' row of the whole table comes back.
            strSql &= " WHERE " & Join(lst.ToArray, " AND ")
         End If

         Using cnn As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
            cnn.Open()
            Using cmd As New SqlClient.SqlCommand(strSql, cnn)
               cmd.CommandTimeout = 15
               ' The same parameter objects that named the conditions now supply their values, so
               ' each placeholder in the text is matched by name.
               cmd.Parameters.AddRange(aspParams)
               Using da As New SqlClient.SqlDataAdapter(cmd)
                  Using dt As New clsDtOrderHistory
                     da.Fill(dt)
                     If dt.Rows.Count > 0 Then
                        dr = DirectCast(dt.Rows(0), clsDrOrderHistory)
                     End If
                  End Using
               End Using
            End Using
            cnn.Close()
         End Using
      Catch exThreadAbort As System.Threading.ThreadAbortException
         Throw
      Catch ex As Exception
         Throw New ApplicationException( _
            "clsDbOrderHistory.GetDataRow: Error retrieving data from table ""OrderHistory"": " & _
            ex.Message, ex)
      End Try

      Return dr
   End Function


   ' GetDataRowLike - Returns first row from result of "SELECT * " with LIKE WHERE clause
   Friend Shared Function GetDataRowLike( _
         ByVal ParamArray aspParams() As SqlClient.SqlParameter _
         ) As clsDrOrderHistory
      ' Works like the parameter overload of GetDataRow, except that string values are matched as
      ' patterns.
      Dim dr As clsDrOrderHistory = Nothing
      Try
         Dim lst As New List(Of String)
         Dim strSql As String = "SELECT [ID], [StoreID], [BatchNumber], [Date], [OrderID], [CashierID], [DeltaDeposit], [TransactionNumber], [Comment], [DBTimeStamp] FROM [OrderHistory]"

         ' Make sure all parameters are prefaced with "@", and build WHERE clause 
         For Each sp As SqlClient.SqlParameter In aspParams
            If Not sp.ParameterName.StartsWith("@") Then _
               Throw New ApplicationException( _
                  "Parameter name missing leading '@'. Parameter: " & _
                  sp.ParameterName _
                  )
            ' The test depends on the runtime type of Value. A String selects LIKE, while numbers,
            ' dates and DBNull.Value fall through to '='.
            If TypeOf (sp.Value) Is String Then
               ' With LIKE, the caller puts any wildcards such as '%' or '_' in the value itself.
               ' For example, "@Comment" = "%void%" matches any Comment that contains "void".
               lst.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
            Else
               ' Non-string values keep exact equality, so a filter can mix LIKE and '=' terms,
               ' for example "[Comment] LIKE @Comment AND [StoreID] = @StoreID".
               lst.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            End If
         Next sp

         ' Format WHERE clause
         If lst.Count > 0 Then
            strSql &= " WHERE " & Join(lst.ToArray, " AND ")
         End If

         Using cnn As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
            cnn.Open()
            Using cmd As New SqlClient.SqlCommand(strSql, cnn)
               cmd.CommandTimeout = 15
               cmd.Parameters.AddRange(aspParams)
               Using da As New SqlClient.SqlDataAdapter(cmd)
                  Using dt As New clsDtOrderHistory
                     da.Fill(dt)
                     If dt.Rows.Count > 0 Then
                        dr = DirectCast(dt.Rows(0), clsDrOrderHistory)
                     End If
                  End Using
               End Using
            End Using
            cnn.Close()
         End Using
      Catch exThreadAbort As System.Threading.ThreadAbortException
         Throw
      Catch ex As Exception
         ' The message prefix here reads GetDataRow, not GetDataRowLike, so the text alone does
         ' not tell the two methods apart.
         Throw New ApplicationException( _
            "clsDbOrderHistory.GetDataRow: Error retrieving data from table ""OrderHistory"": " & _
            ex.Message, ex)
      End Try

      ' Like the other row methods, the result is the first match, or Nothing when nothing
      ' matches.
      Return dr
   End Function

   ' GetDataRow - Returns first row from result of "SELECT * " with PrimaryKey field = intID
   Friend Shared Function GetDataRow( _
         ByVal intID As Integer _
         ) As  clsDrOrderHistory
      Dim dr As clsDrOrderHistory = Nothing
      Try
         ' The key filter is fixed in the constant, so no caller text ever reaches the SQL in this
         ' overload.
         Const cstrSql As String = "SELECT [ID], [StoreID], [BatchNumber], [Date], [OrderID], [CashierID], [DeltaDeposit], [TransactionNumber], [Comment], [DBTimeStamp] FROM [OrderHistory] WHERE [ID] = @ID"

         Using cnn As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
            cnn.Open()
            Using cmd As New SqlClient.SqlCommand(cstrSql, cnn)
               cmd.CommandTimeout = 15
               ' AddWithValue takes its SQL type from the Integer argument, so @ID is sent as an
               ' integer parameter.
               cmd.Parameters.AddWithValue("@ID", intID)
               Using da As New SqlClient.SqlDataAdapter(cmd)
                  Using dt As New clsDtOrderHistory
                     da.Fill(dt)
                     If dt.Rows.Count > 0 Then
                        ' A lookup by ID expects at most one row, and taking index 0 picks it when
                        ' it exists.
                        dr = DirectCast(dt.Rows(0), clsDrOrderHistory)
                     End If
                  End Using
               End Using
            End Using
            cnn.Close()
         End Using
      Catch exThreadAbort As System.Threading.ThreadAbortException
         Throw
      Catch ex As Exception
         Throw New ApplicationException( _
            "clsDbOrderHistory.GetDataRow: Error retrieving data from table ""OrderHistory"": " & _
            ex.Message, ex)
      End Try

      Return dr
   End Function

#End Region

#Region " Select (Table) Methods "

   ' GetDataTable - Returns all rows from result of "SELECT * "
   Friend Shared Function GetDataTable() As clsDtOrderHistory
      ' Assigned just before Fill, so a successful call returns a table even when the result set
      ' is empty, and a failed call throws.
      Dim dtReturn As clsDtOrderHistory = Nothing
      Try
         Const cstrSql As String = "SELECT [ID], [StoreID], [BatchNumber], [Date], [OrderID], [CashierID], [DeltaDeposit], [TransactionNumber], [Comment], [DBTimeStamp] FROM [OrderHistory]"

         Using cnn As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
            cnn.Open()
            Using cmd As New SqlClient.SqlCommand(cstrSql, cnn)
               cmd.CommandTimeout = 15
               Using da As New SqlClient.SqlDataAdapter(cmd)
                  ' A new typed table is made on every call, so callers never share a table and
                  ' may change the one they get back.
                  dtReturn = New clsDtOrderHistory
                  da.Fill(dtReturn)
               End Using
            End Using
            cnn.Close()
         End Using
      Catch exThreadAbort As System.Threading.ThreadAbortException
         Throw
      Catch ex As Exception
         Throw New ApplicationException( _
            "clsDbOrderHistory.GetDataTable: Error retrieving data from table ""OrderHistory"": " & _
            ex.Message, ex)
      End Try

      ' The returned table is not disposed here, so the caller owns it.
      Return dtReturn
   End Function

   ' GetDataTable - Returns all rows from result of "SELECT * " with ORDER BY
   Friend Shared Function GetDataTableSort( _
         ByVal strOrderBy As String _
         ) As clsDtOrderHistory
      ' Same as GetDataTable with no arguments, plus an optional sort taken from caller text.
      Dim dtReturn As clsDtOrderHistory = Nothing
      Try
         Dim strSql As String = "SELECT [ID], [StoreID], [BatchNumber], [Date], [OrderID], [CashierID], [DeltaDeposit], [TransactionNumber], [Comment], [DBTimeStamp] FROM [OrderHistory]"
         ' CheckOrderBy throws on text it rejects and returns the text unchanged otherwise, so the
         ' original strOrderBy is what gets appended. Nothing, "" or blank text adds no ORDER BY.
         If Not String.IsNullOrWhiteSpace(CheckOrderBy(strOrderBy)) Then strSql &= " ORDER BY " & strOrderBy

         Using cnn As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
            cnn.Open()
            Using cmd As New SqlClient.SqlCommand(strSql, cnn)
               cmd.CommandTimeout = 15
               Using da As New SqlClient.SqlDataAdapter(cmd)
                  dtReturn = New clsDtOrderHistory
                  ' When no ORDER BY was added, rows arrive in whatever order the server chooses.
                  da.Fill(dtReturn)
               End Using
            End Using
            cnn.Close()
         End Using
      Catch exThreadAbort As System.Threading.ThreadAbortException
         Throw
      Catch ex As Exception
         Throw New ApplicationException( _
            "clsDbOrderHistory.GetDataTable: Error retrieving data from table ""OrderHistory"": " & _
            ex.Message, ex)
      End Try

      Return dtReturn
   End Function

   ' GetDataTable - Returns all rows from result of "SELECT * " with WHERE clause
   Friend Shared Function GetDataTable( _
         ByVal ParamArray aspParams() As SqlClient.SqlParameter _
         ) As clsDtOrderHistory
      ' Returns every row that matches all the equality conditions, or the whole table when no
      ' parameters are passed.
      Dim dtReturn As clsDtOrderHistory = Nothing
      Try
         Dim lst As New List(Of String)
         Dim strSql As String = "SELECT [ID], [StoreID], [BatchNumber], [Date], [OrderID], [CashierID], [DeltaDeposit], [TransactionNumber], [Comment], [DBTimeStamp] FROM [OrderHistory]"

         ' Make sure all parameters are prefaced with "@", and build WHERE clause 
         For Each sp As SqlClient.SqlParameter In aspParams
            If Not sp.ParameterName.StartsWith("@") Then _
               Throw New ApplicationException( _
                  "Parameter name missing leading '@'. Parameter: " & _
                  sp.ParameterName _
                  )
            ' Each parameter becomes one condition, so the same name passed twice gives two
            ' conditions and two parameters with the same name on the command.
            lst.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
         Next sp

         ' Format WHERE clause
         If lst.Count > 0 Then
            ' The conditions are joined with AND only, so these methods cannot express OR or range
            ' tests.
            strSql &= " WHERE " & Join(lst.ToArray, " AND ")
         End If

         Using cnn As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
            cnn.Open()
            Using cmd As New SqlClient.SqlCommand(strSql, cnn)
               cmd.CommandTimeout = 15
               ' AddRange gives the command the same objects that were passed in, which ties them
               ' to this command's collection while it exists.
               cmd.Parameters.AddRange(aspParams)
               Using da As New SqlClient.SqlDataAdapter(cmd)
                  dtReturn = New clsDtOrderHistory
                  da.Fill(dtReturn)
               End Using
            End Using
            cnn.Close()
         End Using
      Catch exThreadAbort As System.Threading.ThreadAbortException
         Throw
      Catch ex As Exception
         Throw New ApplicationException( _
            "clsDbOrderHistory.GetDataTable: Error retrieving data from table ""OrderHistory"": " & _
            ex.Message, ex)
      End Try

      ' An empty table, not Nothing, means no rows matched.
      Return dtReturn
   End Function

   ' GetDataTable - Returns all rows from result of "SELECT * " with WHERE and ORDER BY
   Friend Shared Function GetDataTableSort( _
         ByVal strOrderBy As String, _
         ByVal ParamArray aspParams() As SqlClient.SqlParameter _
         ) As clsDtOrderHistory
      ' Combines the equality WHERE of the ParamArray overload with the checked ORDER BY.
      Dim dtReturn As clsDtOrderHistory = Nothing
      Try
         Dim lst As New List(Of String)
         Dim strSql As String = "SELECT [ID], [StoreID], [BatchNumber], [Date], [OrderID], [CashierID], [DeltaDeposit], [TransactionNumber], [Comment], [DBTimeStamp] FROM [OrderHistory]"

         ' Make sure all parameters are prefaced with "@", and build WHERE clause 
         For Each sp As SqlClient.SqlParameter In aspParams
            If Not sp.ParameterName.StartsWith("@") Then _
               Throw New ApplicationException( _
                  "Parameter name missing leading '@'. Parameter: " & _
                  sp.ParameterName _
                  )
            ' The column comes from the trimmed parameter name, so "@Date" filters on [Date].
            lst.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
         Next sp

         ' Format WHERE clause
         If lst.Count > 0 Then
            strSql &= " WHERE " & Join(lst.ToArray, " AND ")
         End If

         ' Format ORDER BY clause
         If Not String.IsNullOrWhiteSpace(CheckOrderBy(strOrderBy)) Then strSql &= " ORDER BY " & strOrderBy

         ' By this point the SQL holds the optional WHERE followed by the optional ORDER BY, in
         ' that order, which the SELECT syntax requires.
         Using cnn As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
            cnn.Open()
            Using cmd As New SqlClient.SqlCommand(strSql, cnn)
               cmd.CommandTimeout = 15
               ' The ORDER BY text holds no placeholders, so only the filter parameters are
               ' attached.
               cmd.Parameters.AddRange(aspParams)
               Using da As New SqlClient.SqlDataAdapter(cmd)
                  dtReturn = New clsDtOrderHistory
                  da.Fill(dtReturn)
               End Using
            End Using
            cnn.Close()
         End Using
      Catch exThreadAbort As System.Threading.ThreadAbortException
         Throw
      Catch ex As Exception
         Throw New ApplicationException( _
            "clsDbOrderHistory.GetDataTable: Error retrieving data from table ""OrderHistory"": " & _
            ex.Message, ex)
      End Try

      ' The same ApplicationException prefix, GetDataTable, is used by every table method,
      ' whichever overload failed.
      Return dtReturn
   End Function

   ' GetDataTableLike - Returns all rows from result of "SELECT * " with LIKE WHERE clause
   Friend Shared Function GetDataTableLike( _
         ByVal ParamArray aspParams() As SqlClient.SqlParameter _
         ) As clsDtOrderHistory
      ' Like GetDataTable with parameters, but each String value is matched with LIKE instead of
      ' '='.
      Dim dtReturn As clsDtOrderHistory = Nothing
      Try
         Dim lst As New List(Of String)
         Dim strSql As String = "SELECT [ID], [StoreID], [BatchNumber], [Date], [OrderID], [CashierID], [DeltaDeposit], [TransactionNumber], [Comment], [DBTimeStamp] FROM [OrderHistory]"

         ' Make sure all parameters are prefaced with "@", and build WHERE clause 
         For Each sp As SqlClient.SqlParameter In aspParams
            If Not sp.ParameterName.StartsWith("@") Then _
               Throw New ApplicationException( _
                  "Parameter name missing leading '@'. Parameter: " & _
                  sp.ParameterName _
                  )
            ' Only the value's type decides the operator. A String holding plain text with no
            ' wildcards behaves much like equality under LIKE.
            If TypeOf (sp.Value) Is String Then
               lst.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
            Else
               lst.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            End If
         Next sp

         ' Format WHERE clause
         If lst.Count > 0 Then
            strSql &= " WHERE " & Join(lst.ToArray, " AND ")
         End If

         Using cnn As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
            cnn.Open()
            Using cmd As New SqlClient.SqlCommand(strSql, cnn)
               cmd.CommandTimeout = 15
               ' The LIKE and '=' conditions both use the caller's parameters by name, so the
               ' values go to the server as parameters and are not spliced into the SQL text.
               cmd.Parameters.AddRange(aspParams)
               Using da As New SqlClient.SqlDataAdapter(cmd)
                  dtReturn = New clsDtOrderHistory
                  da.Fill(dtReturn)
               End Using
            End Using
            cnn.Close()
         End Using
      Catch exThreadAbort As System.Threading.ThreadAbortException
         Throw
      Catch ex As Exception
         Throw New ApplicationException( _
            "clsDbOrderHistory.GetDataTable: Error retrieving data from table ""OrderHistory"": " & _
            ex.Message, ex)
      End Try

      Return dtReturn
   End Function

   ' GetDataTableLikeSort - Returns all rows from result of "SELECT * " with LIKE WHERE clause
   Friend Shared Function GetDataTableLikeSort( _
         ByVal strOrderBy As String, _
         ByVal ParamArray aspParams() As SqlClient.SqlParameter _
         ) As clsDtOrderHistory
      ' Combines the LIKE filter of GetDataTableLike with the checked ORDER BY of the Sort
      ' methods.
      Dim dtReturn As clsDtOrderHistory = Nothing
      Try
         Dim lst As New List(Of String)
         Dim strSql As String = "SELECT [ID], [StoreID], [BatchNumber], [Date], [OrderID], [CashierID], [DeltaDeposit], [TransactionNumber], [Comment], [DBTimeStamp] FROM [OrderHistory]"

         ' Make sure all parameters are prefaced with "@", and build WHERE clause 
         For Each sp As SqlClient.SqlParameter In aspParams
            If Not sp.ParameterName.StartsWith("@") Then _
               Throw New ApplicationException( _
                  "Parameter name missing leading '@'. Parameter: " & _
                  sp.ParameterName _
                  )
            ' For example, "@Comment" = "A%" and "@StoreID" = 3 give "[Comment] LIKE @Comment AND
            ' [StoreID] = @StoreID".
            If TypeOf (sp.Value) Is String Then
               lst.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
            Else
               lst.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            End If
         Next sp

         ' Format WHERE clause
         If lst.Count > 0 Then
            ' WHERE must be built before ORDER BY is appended. Building it in the other order
            ' would give invalid SQL.
            strSql &= " WHERE " & Join(lst.ToArray, " AND ")
         End If

         ' Format ORDER BY clause
         If Not String.IsNullOrWhiteSpace(CheckOrderBy(strOrderBy)) Then strSql &= " ORDER BY " & strOrderBy

         Using cnn As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
            cnn.Open()
            Using cmd As New SqlClient.SqlCommand(strSql, cnn)
               cmd.CommandTimeout = 15
               ' Parameters are attached after the SQL text is complete, but before Fill runs the
               ' command.
               cmd.Parameters.AddRange(aspParams)
               Using da As New SqlClient.SqlDataAdapter(cmd)
                  dtReturn = New clsDtOrderHistory
                  da.Fill(dtReturn)
               End Using
            End Using
            cnn.Close()
         End Using
      Catch exThreadAbort As System.Threading.ThreadAbortException
         Throw
      Catch ex As Exception
         Throw New ApplicationException( _
            "clsDbOrderHistory.GetDataTable: Error retrieving data from table ""OrderHistory"": " & _
            ex.Message, ex)
      End Try

      ' Holds every matching row, sorted when a valid ORDER BY was given, and is empty when
      ' nothing matched.
      Return dtReturn
   End Function

   ' GetDataTable - Returns all rows from result of "SELECT * " with PrimaryKey intID
   Friend Shared Function GetDataTable( _
         ByVal intID As Integer _
         ) As clsDtOrderHistory
      ' Returns a table instead of a single row, so a caller can treat a lookup by key like any
      ' other table query.
      Dim dtReturn As clsDtOrderHistory = Nothing
      Try
         ' A key match on ID, expected to give zero or one row.
         Const cstrSql As String = "SELECT [ID], [StoreID], [BatchNumber], [Date], [OrderID], [CashierID], [DeltaDeposit], [TransactionNumber], [Comment], [DBTimeStamp] FROM [OrderHistory] WHERE [ID] = @ID"

         Using cnn As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
            cnn.Open()
            Using cmd As New SqlClient.SqlCommand(cstrSql, cnn)
               cmd.CommandTimeout = 15
               ' Only the ID value is parameterised, because the rest of the SQL is constant.
               cmd.Parameters.AddWithValue("@ID", intID)
               Using da As New SqlClient.SqlDataAdapter(cmd)
                  dtReturn = New clsDtOrderHistory
                  da.Fill(dtReturn)
               End Using
            End Using
            cnn.Close()
         End Using
      Catch exThreadAbort As System.Threading.ThreadAbortException
         Throw
      Catch ex As Exception
         Throw New ApplicationException( _
            "clsDbOrderHistory.GetDataTable: Error retrieving data from table ""OrderHistory"": " & _
            ex.Message, ex)
      End Try

      ' A table with no rows means no record has that ID.
      Return dtReturn
   End Function

   ' CheckOrderBy - Makes sure the ORDER BY clause holds only names, commas and sort words
   Private Shared Function CheckOrderBy(ByVal strOrderBy As String) As String
      ' Only a comma-separated list of column names (plain or bracketed, optionally dotted), each
      ' optionally followed by ASC or DESC, is accepted. For example, "[Date] DESC, ID" passes,
      ' while text containing a quote, semicolon, parenthesis, hyphen or any other word is
      ' rejected. A null is tested as "", which passes.
      Const cstrItem As String = "(\w+|\[[\w\s]+\])(\.(\w+|\[[\w\s]+\]))*(\s+(ASC|DESC))?"
      ' Only the form of the text is checked here, not whether the named columns exist. An unknown
      ' column still passes and then fails on the server, where the error is wrapped like any
      ' other.
      If Not System.Text.RegularExpressions.Regex.IsMatch(If(strOrderBy, ""), _
            "^\s*(" & cstrItem & "(\s*,\s*" & cstrItem & ")*)?\s*$", _
            System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
         ' This is thrown inside the caller's Try, so it reaches the caller wrapped a second time
         ' in an ApplicationException with the method prefix, and this one becomes its
         ' InnerException.
         Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
      End If
      ' Nothing, "" or all-blank text passes the check, and the callers then leave ORDER BY out.
      Return strOrderBy
   End Function
#End Region

End Class
