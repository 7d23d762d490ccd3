' Data access for the [QuantityDiscount] table. Update, GetDataRow, GetDataRowLike, GetDataTable
' and GetDataTableSort each build a SQL string, run it through SqlClient and either change a row
' or fill a typed clsDtQuantityDiscount table. Filtering overloads turn each SqlParameter's name
' into a column name, so "@Type" filters on [Type]; the same parameter objects are then bound to
' the command. Update runs on a connection and transaction owned by the caller, while every read
' method opens and closes its own connection from Settings.RmsConnectionString. Failures come back
' as an ApplicationException naming the method, with the original error as InnerException;
' ThreadAbortException passes through unwrapped.
Partial Friend NotInheritable Class clsDbQuantityDiscount

#Region " UPDATE METHODS "

   ''' <summary>
   ''' Update a record in the [QuantityDiscount] table.
   ''' </summary>
   Friend Shared Sub Update(scConnection As SqlClient.SqlConnection, stTransaction As SqlClient.SqlTransaction, _
                            intID As Integer, ParamArray aspParams() As SqlClient.SqlParameter)

      ' Collects one "[Column] = @Column" assignment per parameter; they are joined with commas
      ' into the SET list.
      Dim lstColumns As New List(Of String)
      Dim strSql As String               ' Update query

      ' The name check sits inside the Try, so its ApplicationException is caught by the general
      ' handler below and rethrown with the "clsDbQuantityDiscount.Update:" prefix, giving a
      ' message such as "clsDbQuantityDiscount.Update: Error updating record in table
      ' ""QuantityDiscount"": Parameter name missing leading '@'. Parameter: Price1".
      Try
         ' Build SET clause from parameters.
         For Each spParam As SqlClient.SqlParameter In aspParams
            ' The column name comes from the parameter name, so a name without the '@' prefix
            ' could not be turned into both a column reference and a placeholder.
            If Not spParam.ParameterName.StartsWith("@") Then
               Throw New ApplicationException("Parameter name missing leading '@'. " & _
                                              "Parameter: " & spParam.ParameterName)
            Else
               ' TrimStart strips only leading '@' characters. For example, parameters @Price1 and
               ' @Quantity1 give "UPDATE [QuantityDiscount] SET [Price1] = @Price1, [Quantity1] =
               ' @Quantity1 WHERE [ID] = @ID".
               lstColumns.Add("[" & spParam.ParameterName.TrimStart("@"c) & "]" & _
                              " = " & spParam.ParameterName)
            End If
         Next spParam

         ' Build query string.
         strSql = "UPDATE [QuantityDiscount] SET" & _
                  " " & String.Join(", ", lstColumns.ToArray) & _
                  " WHERE [ID] = @ID"

         ' Process query.
         Using cmdCommand As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
            ' CommandTimeout is in seconds; the same 15-second limit is used by every command in
            ' this class.
            cmdCommand.CommandTimeout = 15
            ' @ID is bound separately from the caller's parameters because it comes from intID and
            ' only appears in the WHERE clause, never in the SET list.
            cmdCommand.Parameters.Add("@ID", SqlDbType.Int).Value = intID
            ' The caller's parameters are bound under the same names used to build the SET list,
            ' so each placeholder in the SQL text has a matching value.
            cmdCommand.Parameters.AddRange(aspParams)
            ' Runs inside stTransaction, so the change commits or rolls back with the caller's
            ' other work; the connection must already be open. The affected-row count is
            ' discarded, so an ID that matches no row is not reported.
            cmdCommand.ExecuteNonQuery()
         End Using

      Catch exError As System.Threading.ThreadAbortException

         ' A bare Throw rethrows the abort with its original stack trace. This handler must
         ' precede the general Exception handler, which would otherwise wrap the abort in an
         ' ApplicationException.
         Throw

      Catch exError As System.Exception

         ' Every other failure, including SQL errors and the parameter-name check above, is
         ' wrapped with the method name; the original exception is kept as InnerException.
         Throw New ApplicationException("clsDbQuantityDiscount.Update: " & _
                                        "Error updating record in table ""QuantityDiscount"": " & exError.Message, exError)
      End Try

   End Sub

#End Region

#Region " GETDATAROW METHODS "

   ''' <summary>
   ''' Gets a specific record from the [QuantityDiscount] table as a data row.
   ''' </summary>
   Friend Shared Function GetDataRow() As clsDrQuantityDiscount

      ' Stays Nothing unless the query returns at least one row, so callers receive Nothing for an
      ' empty table.
      Dim drRow As clsDrQuantityDiscount = Nothing
      Dim strSql As String         ' Select query
      Dim cnConnection As SqlClient.SqlConnection
      Dim cmdCommand As SqlClient.SqlCommand
      Dim adaAdapter As SqlClient.SqlDataAdapter
      Dim dt As clsDtQuantityDiscount

      ' This overload has no WHERE clause, so it reads the whole table and keeps only the first
      ' row returned.
      Try
         ' Define query string.
         strSql = "SELECT [Description], [HQID], [ID], [DiscountOddItems], " & _
                  "[Quantity1], [Price1], [Price1A], [Price1B], [Price1C], " & _
                  "[Quantity2], [Price2], [Price2A], [Price2B], [Price2C], " & _
                  "[Quantity3], [Price3], [Price3A], [Price3B], [Price3C], " & _
                  "[Quantity4], [Price4], [Price4A], [Price4B], [Price4C], " & _
                  "[DBTimeStamp], [Type], " & _
                  "[PercentOffPrice1], [PercentOffPrice1A], [PercentOffPrice1B], [PercentOffPrice1C], " & _
                  "[PercentOffPrice2], [PercentOffPrice2A], [PercentOffPrice2B], [PercentOffPrice2C], " & _
                  "[PercentOffPrice3], [PercentOffPrice3A], [PercentOffPrice3B], [PercentOffPrice3C], " & _
                  "[PercentOffPrice4], [PercentOffPrice4A], [PercentOffPrice4B], [PercentOffPrice4C] " & _
                  "FROM [QuantityDiscount]"

         ' Each read method opens its own connection from Settings.RmsConnectionString and takes
         ' no transaction, unlike Update.
         cnConnection = New SqlClient.SqlConnection(Settings.RmsConnectionString)
         Using cnConnection

            ' Open SQL connection.
            cnConnection.Open()

            cmdCommand = New SqlClient.SqlCommand(strSql, cnConnection)
            Using cmdCommand
               cmdCommand.CommandTimeout = 15

               ' The adapter runs the command already set up with the SQL text and timeout; Fill
               ' would open a closed connection itself, but here it is already open.
               adaAdapter = New SqlClient.SqlDataAdapter(cmdCommand)
               Using adaAdapter
                  dt = New clsDtQuantityDiscount
                  Using dt
                     ' Fill matches result columns to the typed table's columns by name. The same
                     ' column list is written out in every query in this class, so a column added
                     ' to the typed table must be added to each SELECT.
                     adaAdapter.Fill(dt)

                     ' A zero-row result leaves drRow as Nothing rather than raising an error.
                     If dt.Rows.Count > 0 Then
                        ' The cast relies on clsDtQuantityDiscount producing rows of type
                        ' clsDrQuantityDiscount. Without an ORDER BY, SQL Server does not
                        ' guarantee which row comes first.
                        drRow = CType(dt.Rows(0), clsDrQuantityDiscount)
                     End If
                  End Using
               End Using
            End Using

            ' Close SQL connection explicitly (not really necessary - just habit).
            ' SqlConnection is disposed via the Using block. 
            cnConnection.Close()

         End Using

      Catch exError As System.Threading.ThreadAbortException

         Throw

      Catch exError As System.Exception

         ' Wraps any failure from opening the connection, running the query or filling the table,
         ' keeping the original as InnerException.
         Throw New ApplicationException("clsDbQuantityDiscount.GetDataRow: " & _
                                        "Error retrieving data from table ""QuantityDiscount"": " & exError.Message, exError)
      End Try

      ' Reached only when no exception occurred; the result is either the first row or Nothing.
      Return drRow
   End Function

   ''' <summary>
   ''' Gets a specific record from the [QuantityDiscount] table as a data row.
   ''' </summary>
   Friend Shared Function GetDataRow(ParamArray aspParams() As SqlClient.SqlParameter) As clsDrQuantityDiscount

      ' Same as the parameterless GetDataRow, except that each parameter adds an equality filter
      ' to the query.
      Dim drRow As clsDrQuantityDiscount = Nothing
      Dim lstCriteria As New List(Of String)
      Dim strSql As String         ' Select query
      Dim cnConnection As SqlClient.SqlConnection
      Dim cmdCommand As SqlClient.SqlCommand
      Dim adaAdapter As SqlClient.SqlDataAdapter
      Dim dt As clsDtQuantityDiscount

      Try
         ' Define query string.
         strSql = "SELECT [Description], [HQID], [ID], [DiscountOddItems], " & _
                  "[Quantity1], [Price1], [Price1A], [Price1B], [Price1C], " & _
                  "[Quantity2], [Price2], [Price2A], [Price2B], [Price2C], " & _
                  "[Quantity3], [Price3], [Price3A], [Price3B], [Price3C], " & _
                  "[Quantity4], [Price4], [Price4A], [Price4B], [Price4C], " & _
                  "[DBTimeStamp], [Type], " & _
                  "[PercentOffPrice1], [PercentOffPrice1A], [PercentOffPrice1B], [PercentOffPrice1C], " & _
                  "[PercentOffPrice2], [PercentOffPrice2A], [PercentOffPrice2B], [PercentOffPrice2C], " & _
                  "[PercentOffPrice3], [PercentOffPrice3A], [PercentOffPrice3B], [PercentOffPrice3C], " & _
                  "[PercentOffPrice4], [PercentOffPrice4A], [PercentOffPrice4B], [PercentOffPrice4C] " & _
                  "FROM [QuantityDiscount]"

         ' Add WHERE clause with parameters to query.
         For Each spParam As SqlClient.SqlParameter In aspParams
            ' Each parameter name becomes both the column name and the placeholder, so the '@'
            ' prefix is required. The resulting exception is wrapped by the general handler below.
            If Not spParam.ParameterName.StartsWith("@") Then
               Throw New ApplicationException("Parameter name missing leading '@'. " & _
                                              "Parameter: " & spParam.ParameterName)
            Else
               ' Trim("@"c) removes '@' from both ends of the name, so "@HQID" becomes the column
               ' [HQID].
               lstCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "]" & _
                               " = " & spParam.ParameterName)
            End If
         Next spParam

         ' With no parameters, no WHERE clause is added and this overload behaves like the
         ' parameterless one, returning the first row of the whole table.
         If lstCriteria.Count > 0 Then
            ' Criteria are combined with AND, so every parameter must match. For example, @Type =
            ' 1 and @HQID = 5 give "... FROM [QuantityDiscount] WHERE [Type] = @Type AND [HQID] =
            ' @HQID".
            strSql &= " WHERE " & Join(lstCriteria.ToArray, " AND ")
         End If

         cnConnection = New SqlClient.SqlConnection(Settings.RmsConnectionString)
         Using cnConnection

            ' Open SQL connection.
            cnConnection.Open()

            cmdCommand = New SqlClient.SqlCommand(strSql, cnConnection)
            Using cmdCommand
               cmdCommand.CommandTimeout = 15
               ' Binds the caller's parameter objects under the names used in the WHERE clause, so
               ' the values are sent as parameters rather than written into the SQL text.
               cmdCommand.Parameters.AddRange(aspParams)

               adaAdapter = New SqlClient.SqlDataAdapter(cmdCommand)
               Using adaAdapter
                  dt = New clsDtQuantityDiscount
                  Using dt
                     adaAdapter.Fill(dt)

                     If dt.Rows.Count > 0 Then
                        ' When several rows match, only the first is returned, and its position is
                        ' not fixed because there is no ORDER BY.
                        drRow = CType(dt.Rows(0), clsDrQuantityDiscount)
                     End If
                  End Using
               End Using
            End Using

            ' Close SQL connection explicitly (not really necessary - just habit).
            ' SqlConnection is disposed via the Using block. 
            cnConnection.Close()

         End Using

      Catch exError As System.Threading.ThreadAbortException

         Throw

      Catch exError As System.Exception

         Throw New ApplicationException("clsDbQuantityDiscount.GetDataRow: " & _
                                        "Error retrieving data from table ""QuantityDiscount"": " & exError.Message, exError)
      End Try

      ' Returns Nothing when no row matches the criteria.
      Return drRow
   End Function

   ''' <summary>
   ''' Gets a specific record from the [QuantityDiscount] table as a data row.
   ''' </summary>
   ''' <remarks>This function uses the Like operator to match values
   ''' in the parameters.</remarks>
   Friend Shared Function GetDataRowLike(ParamArray aspParams() As SqlClient.SqlParameter) As clsDrQuantityDiscount

      ' Works like the parameter overload of GetDataRow, but String values are matched with LIKE
      ' instead of equality.
      Dim drRow As clsDrQuantityDiscount = Nothing
      Dim lstCriteria As New List(Of String)
      Dim strSql As String         ' Select query
      Dim cnConnection As SqlClient.SqlConnection
      Dim cmdCommand As SqlClient.SqlCommand
      Dim adaAdapter As SqlClient.SqlDataAdapter
      Dim dt As clsDtQuantityDiscount

      Try
         ' Define query string.
         strSql = "SELECT [Description], [HQID], [ID], [DiscountOddItems], " & _
                  "[Quantity1], [Price1], [Price1A], [Price1B], [Price1C], " & _
                  "[Quantity2], [Price2], [Price2A], [Price2B], [Price2C], " & _
                  "[Quantity3], [Price3], [Price3A], [Price3B], [Price3C], " & _
                  "[Quantity4], [Price4], [Price4A], [Price4B], [Price4C], " & _
                  "[DBTimeStamp], [Type], " & _
                  "[PercentOffPrice1], [PercentOffPrice1A], [PercentOffPrice1B], [PercentOffPrice1C], " & _
                  "[PercentOffPrice2], [PercentOffPrice2A], [PercentOffPrice2B], [PercentOffPrice2C], " & _
                  "[PercentOffPrice3], [PercentOffPrice3A], [PercentOffPrice3B], [PercentOffPrice3C], " & _
                  "[PercentOffPrice4], [PercentOffPrice4A], [PercentOffPrice4B], [PercentOffPrice4C] " & _
                  "FROM [QuantityDiscount]"

         ' Add WHERE clause with parameters to query.
         For Each spParam As SqlClient.SqlParameter In aspParams
            If Not spParam.ParameterName.StartsWith("@") Then
               Throw New ApplicationException("Parameter name missing leading '@'. " & _
                                              "Parameter: " & spParam.ParameterName)
            Else
               ' Only values whose runtime type is String use LIKE. Numbers, dates and
               ' DBNull.Value are compared with "=", so a mixed call can combine both kinds of
               ' test.
               If TypeOf spParam.Value Is String Then
                  ' The value itself carries any wildcards. For example, @Description = "Bulk%"
                  ' produces "[Description] LIKE @Description" and matches descriptions beginning
                  ' with "Bulk"; a value without % or _ matches like an equality test.
                  lstCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "]" & _
                                  " LIKE " & spParam.ParameterName)
               Else
                  ' A non-string parameter such as @Type = 2 becomes "[Type] = @Type", the same as
                  ' in GetDataRow.
                  lstCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "]" & _
                                  " = " & spParam.ParameterName)
               End If
            End If
         Next spParam

         If lstCriteria.Count > 0 Then
            ' LIKE and equality criteria are joined with AND, so a row must satisfy all of them.
            ' For example, "[Description] LIKE @Description AND [Type] = @Type".
            strSql &= " WHERE " & Join(lstCriteria.ToArray, " AND ")
         End If

         cnConnection = New SqlClient.SqlConnection(Settings.RmsConnectionString)
         Using cnConnection

            ' Open SQL connection.
            cnConnection.Open()

            cmdCommand = New SqlClient.SqlCommand(strSql, cnConnection)
            Using cmdCommand
               cmdCommand.CommandTimeout = 15
               cmdCommand.Parameters.AddRange(aspParams)

               adaAdapter = New SqlClient.SqlDataAdapter(cmdCommand)
               Using adaAdapter
                  dt = New clsDtQuantityDiscount
                  Using dt
                     adaAdapter.Fill(dt)

                     If dt.Rows.Count > 0 Then
                        drRow = CType(dt.Rows(0), clsDrQuantityDiscount)
                     End If
                  End Using
               End Using
            End Using

            ' Close SQL connection explicitly (not really necessary - just habit).
            ' SqlConnection is disposed via the Using block. 
            cnConnection.Close()

         End Using

      Catch exError As System.Threading.ThreadAbortException

         Throw

      Catch exError As System.Exception

         ' Failures are wrapped and the original exception is kept as InnerException.
         Throw New ApplicationException("clsDbQuantityDiscount.GetDataRow: " & _
                                        "Error retrieving data from table ""QuantityDiscount"": " & exError.Message, exError)
      End Try

      ' Returns the first matching row, or Nothing when no row matches.
      Return drRow
   End Function

   ''' <summary>
   ''' Gets a specific record from the [QuantityDiscount] table as a data row.
   ''' </summary>
   Friend Shared Function GetDataRow(intID As Integer) As clsDrQuantityDiscount

      ' Lookup by the [ID] column; only the first returned row is kept.
      Dim drRow As clsDrQuantityDiscount = Nothing
      Dim strSql As String         ' Select query
      Dim cnConnection As SqlClient.SqlConnection
      Dim cmdCommand As SqlClient.SqlCommand
      Dim adaAdapter As SqlClient.SqlDataAdapter
      Dim dt As clsDtQuantityDiscount

      Try
         ' Define query string.
         strSql = "SELECT [Description], [HQID], [ID], [DiscountOddItems], " & _
                  "[Quantity1], [Price1], [Price1A], [Price1B], [Price1C], " & _
                  "[Quantity2], [Price2], [Price2A], [Price2B], [Price2C], " & _
                  "[Quantity3], [Price3], [Price3A], [Price3B], [Price3C], " & _
                  "[Quantity4], [Price4], [Price4A], [Price4B], [Price4C], " & _
                  "[DBTimeStamp], [Type], " & _
                  "[PercentOffPrice1], [PercentOffPrice1A], [PercentOffPrice1B], [PercentOffPrice1C], " & _
                  "[PercentOffPrice2], [PercentOffPrice2A], [PercentOffPrice2B], [PercentOffPrice2C], " & _
                  "[PercentOffPrice3], [PercentOffPrice3A], [PercentOffPrice3B], [PercentOffPrice3C], " & _
                  "[PercentOffPrice4], [PercentOffPrice4A], [PercentOffPrice4B], [PercentOffPrice4C] " & _
                  "FROM [QuantityDiscount] WHERE [ID] = @ID"

         cnConnection = New SqlClient.SqlConnection(Settings.RmsConnectionString)
         Using cnConnection

            ' Open SQL connection.
            cnConnection.Open()

            cmdCommand = New SqlClient.SqlCommand(strSql, cnConnection)
            Using cmdCommand
               cmdCommand.CommandTimeout = 15
               ' AddWithValue infers the parameter type from the Integer argument, so @ID is sent
               ' as an int, matching the explicit SqlDbType.Int binding used in Update.
               cmdCommand.Parameters.AddWithValue("@ID", intID)

               adaAdapter = New SqlClient.SqlDataAdapter(cmdCommand)
               Using adaAdapter
                  dt = New clsDtQuantityDiscount
                  Using dt
                     adaAdapter.Fill(dt)

                     If dt.Rows.Count > 0 Then
                        ' A missing ID leaves drRow as Nothing, so callers must check for Nothing
                        ' before using the result.
                        drRow = CType(dt.Rows(0), clsDrQuantityDiscount)
                     End If
                  End Using
               End Using
            End Using

            ' Close SQL connection explicitly (not really necessary - just habit).
            ' SqlConnection is disposed via the Using block. 
            cnConnection.Close()

         End Using

      Catch exError As System.Threading.ThreadAbortException

         Throw

      Catch exError As System.Exception

         Throw New ApplicationException("clsDbQuantityDiscount.GetDataRow: " & _
                                        "Error retrieving data from table ""QuantityDiscount"": " & exError.Message, exError)
      End Try

      ' Returns the matching row, or Nothing when the ID does not exist.
      Return drRow
   End Function

#End Region

#Region " GETDATATABLE METHODS "

   ''' <summary>
   ''' Gets all records from the [QuantityDiscount] table as a data table.
   ''' </summary>
   Friend Shared Function GetDataTable() As clsDtQuantityDiscount

      ' Returns a filled typed table. An empty source table gives a table with zero rows, not
      ' Nothing.
      Dim dtTable As clsDtQuantityDiscount
      Dim strSql As String         ' Select query
      Dim cnConnection As SqlClient.SqlConnection
      Dim cmdCommand As SqlClient.SqlCommand
      Dim adaAdapter As SqlClient.SqlDataAdapter

      Try
         ' Define query string.
         strSql = "SELECT [Description], [HQID], [ID], [DiscountOddItems], " & _
                  "[Quantity1], [Price1], [Price1A], [Price1B], [Price1C], " & _
                  "[Quantity2], [Price2], [Price2A], [Price2B], [Price2C], " & _
                  "[Quantity3], [Price3], [Price3A], [Price3B], [Price3C], " & _
                  "[Quantity4], [Price4], [Price4A], [Price4B], [Price4C], " & _
                  "[DBTimeStamp], [Type], " & _
                  "[PercentOffPrice1], [PercentOffPrice1A], [PercentOffPrice1B], [PercentOffPrice1C], " & _
                  "[PercentOffPrice2], [PercentOffPrice2A], [PercentOffPrice2B], [PercentOffPrice2C], " & _
                  "[PercentOffPrice3], [PercentOffPrice3A], [PercentOffPrice3B], [PercentOffPrice3C], " & _
                  "[PercentOffPrice4], [PercentOffPrice4A], [PercentOffPrice4B], [PercentOffPrice4C] " & _
                  "FROM [QuantityDiscount]"

         ' The connection is scoped to this call and closed by the Using block even when Fill
         ' throws.
         cnConnection = New SqlClient.SqlConnection(Settings.RmsConnectionString)
         Using cnConnection

            ' Open SQL connection.
            cnConnection.Open()

            cmdCommand = New SqlClient.SqlCommand(strSql, cnConnection)
            Using cmdCommand
               cmdCommand.CommandTimeout = 15

               adaAdapter = New SqlClient.SqlDataAdapter(cmdCommand)
               Using adaAdapter
                  dtTable = New clsDtQuantityDiscount
                  ' Every row of the table is loaded into memory in one call, with no filtering or
                  ' paging.
                  adaAdapter.Fill(dtTable)
               End Using
            End Using

            ' Close SQL connection explicitly (not really necessary - just habit).
            ' SqlConnection is disposed via the Using block. 
            cnConnection.Close()

         End Using

      Catch exError As System.Threading.ThreadAbortException

         Throw

      Catch exError As System.Exception

         Throw New ApplicationException("clsDbQuantityDiscount.GetDataTable: " & _
                                        "Error retrieving data from table ""QuantityDiscount"": " & exError.Message, exError)
      End Try

      ' On failure the method exits through the Throw above, so this line only returns a filled
      ' table.
      Return dtTable
   End Function

   ''' <summary>
   ''' Gets all records from the [QuantityDiscount] table as a data table.
   ''' The data table is sorted using the supplied ORDER BY clause.
   ''' </summary>
   Friend Shared Function GetDataTableSort(strOrderBy As String) As clsDtQuantityDiscount

      ' Like GetDataTable, but the rows come back in the order given by strOrderBy.
      Dim dtTable As clsDtQuantityDiscount
      Dim strSql As String         ' Select query
      Dim cnConnection As SqlClient.SqlConnection
      Dim cmdCommand As SqlClient.SqlCommand
      Dim adaAdapter As SqlClient.SqlDataAdapter

      ' strOrderBy is added to the SQL text exactly as given, so it must be a valid ORDER BY list,
      ' such as "[Quantity1] DESC, [ID]", which gives "... FROM [QuantityDiscount] ORDER BY
      ' [Quantity1] DESC, [ID]".
      Try
         ' Define query string.
         strSql = "SELECT [Description], [HQID], [ID], [DiscountOddItems], " & _
                  "[Quantity1], [Price1], [Price1A], [Price1B], [Price1C], " & _
                  "[Quantity2], [Price2], [Price2A], [Price2B], [Price2C], " & _
                  "[Quantity3], [Price3], [Price3A], [Price3B], [Price3C], " & _
                  "[Quantity4], [Price4], [Price4A], [Price4B], [Price4C], " & _
                  "[DBTimeStamp], [Type], " & _
                  "[PercentOffPrice1], [PercentOffPrice1A], [PercentOffPrice1B], [PercentOffPrice1C], " & _
                  "[PercentOffPrice2], [PercentOffPrice2A], [PercentOffPrice2B], [PercentOffPrice2C], " & _
                  "[PercentOffPrice3], [PercentOffPrice3A], [PercentOffPrice3B], [PercentOffPrice3C], " & _
                  "[PercentOffPrice4], [PercentOffPrice4A], [PercentOffPrice4B], [PercentOffPrice4C] " & _
                  "FROM [QuantityDiscount] ORDER BY " & strOrderBy

         cnConnection = New SqlClient.SqlConnection(Settings.RmsConnectionString)
         Using cnConnection

            ' Open SQL connection.
            cnConnection.Open()

            cmdCommand = New SqlClient.SqlCommand(strSql, cnConnection)
            Using cmdCommand
               cmdCommand.CommandTimeout = 15

               adaAdapter = New SqlClient.SqlDataAdapter(cmdCommand)
               Using adaAdapter
                  dtTable = New clsDtQuantityDiscount
                  adaAdapter.Fill(dtTable)
               End Using
            End Using

            ' Close SQL connection explicitly (not really necessary - just habit).
            ' SqlConnection is disposed via the Using block. 
            cnConnection.Close()

         End Using

      Catch exError As System.Threading.ThreadAbortException

         Throw

      Catch exError As System.Exception

         Throw New ApplicationException("clsDbQuantityDiscount.GetDataTable: " & _
                                        "Error retrieving data from table ""QuantityDiscount"": " & exError.Message, exError)
      End Try

      ' The returned table keeps the row order produced by the ORDER BY clause.
      Return dtTable
   End Function

   ''' <summary>
   ''' Gets all records from the [QuantityDiscount] table as a data table.
   ''' </summary>
   Friend Shared Function GetDataTable(ParamArray aspParams() As SqlClient.SqlParameter) As clsDtQuantityDiscount

      ' Returns every row that matches all the equality filters built from the parameters.
      Dim dtTable As clsDtQuantityDiscount
      Dim lstCriteria As New List(Of String)
      Dim strSql As String         ' Select query
      Dim cnConnection As SqlClient.SqlConnection
      Dim cmdCommand As SqlClient.SqlCommand
      Dim adaAdapter As SqlClient.SqlDataAdapter

      Try
         ' Define query string.
         strSql = "SELECT [Description], [HQID], [ID], [DiscountOddItems], " & _
                  "[Quantity1], [Price1], [Price1A], [Price1B], [Price1C], " & _
                  "[Quantity2], [Price2], [Price2A], [Price2B], [Price2C], " & _
                  "[Quantity3], [Price3], [Price3A], [Price3B], [Price3C], " & _
                  "[Quantity4], [Price4], [Price4A], [Price4B], [Price4C], " & _
                  "[DBTimeStamp], [Type], " & _
                  "[PercentOffPrice1], [PercentOffPrice1A], [PercentOffPrice1B], [PercentOffPrice1C], " & _
                  "[PercentOffPrice2], [PercentOffPrice2A], [PercentOffPrice2B], [PercentOffPrice2C], " & _
                  "[PercentOffPrice3], [PercentOffPrice3A], [PercentOffPrice3B], [PercentOffPrice3C], " & _
                  "[PercentOffPrice4], [PercentOffPrice4A], [PercentOffPrice4B], [PercentOffPrice4C] " & _
                  "FROM [QuantityDiscount]"

         ' Add WHERE clause with parameters to query.
         For Each spParam As SqlClient.SqlParameter In aspParams
            ' Parameter names must start with '@' because each one is also used as a column name;
            ' a bad name is reported through the wrapped exception below.
            If Not spParam.ParameterName.StartsWith("@") Then
               Throw New ApplicationException("Parameter name missing leading '@'. " & _
                                              "Parameter: " & spParam.ParameterName)
            Else
               ' "@Quantity1" with value 10 becomes "[Quantity1] = @Quantity1", so only rows whose
               ' Quantity1 is exactly 10 are returned.
               lstCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "]" & _
                               " = " & spParam.ParameterName)
            End If
         Next spParam

         ' With no parameters, no WHERE clause is added and the whole table is returned, as in the
         ' parameterless overload.
         If lstCriteria.Count > 0 Then
            strSql &= " WHERE " & Join(lstCriteria.ToArray, " AND ")
         End If

         cnConnection = New SqlClient.SqlConnection(Settings.RmsConnectionString)
         Using cnConnection

            ' Open SQL connection.
            cnConnection.Open()

            cmdCommand = New SqlClient.SqlCommand(strSql, cnConnection)
            Using cmdCommand
               cmdCommand.CommandTimeout = 15
               ' The same parameter objects supply both the column names above and the bound
               ' values here, so each placeholder has a value.
               cmdCommand.Parameters.AddRange(aspParams)

               adaAdapter = New SqlClient.SqlDataAdapter(cmdCommand)
               Using adaAdapter
                  dtTable = New clsDtQuantityDiscount
                  adaAdapter.Fill(dtTable)
               End Using
            End Using

            ' Close SQL connection explicitly (not really necessary - just habit).
            ' SqlConnection is disposed via the Using block. 
            cnConnection.Close()

         End Using

      Catch exError As System.Threading.ThreadAbortException

         Throw

      Catch exError As System.Exception

         Throw New ApplicationException("clsDbQuantityDiscount.GetDataTable: " & _
                                        "Error retrieving data from table ""QuantityDiscount"": " & exError.Message, exError)
      End Try

      ' Zero matches give an empty typed table rather than Nothing.
      Return dtTable
   End Function

   ''' <summary>
   ''' Gets all records from the [QuantityDiscount] table as a data table.
   ''' The data table is sorted using the supplied ORDER BY clause.
   ''' </summary>
   Friend Shared Function GetDataTableSort(strOrderBy As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtQuantityDiscount

      ' Combines the equality filters of GetDataTable(ParamArray) with the sorting of
      ' GetDataTableSort(String).
      Dim dtTable As clsDtQuantityDiscount
      Dim lstCriteria As New List(Of String)
      Dim strSql As String         ' Select query
      Dim cnConnection As SqlClient.SqlConnection
      Dim cmdCommand As SqlClient.SqlCommand
      Dim adaAdapter As SqlClient.SqlDataAdapter

      Try
         ' Define query string.
         strSql = "SELECT [Description], [HQID], [ID], [DiscountOddItems], " & _
                  "[Quantity1], [Price1], [Price1A], [Price1B], [Price1C], " & _
                  "[Quantity2], [Price2], [Price2A], [Price2B], [Price2C], " & _
                  "[Quantity3], [Price3], [Price3A], [Price3B], [Price3C], " & _
                  "[Quantity4], [Price4], [Price4A], [Price4B], [Price4C], " & _
                  "[DBTimeStamp], [Type], " & _
                  "[PercentOffPrice1], [PercentOffPrice1A], [PercentOffPrice1B], [PercentOffPrice1C], " & _
                  "[PercentOffPrice2], [PercentOffPrice2A], [PercentOffPrice2B], [PercentOffPrice2C], " & _
                  "[PercentOffPrice3], [PercentOffPrice3A], [PercentOffPrice3B], [PercentOffPrice3C], " & _
                  "[PercentOffPrice4], [PercentOffPrice4A], [PercentOffPrice4B], [PercentOffPrice4C] " & _
                  "FROM [QuantityDiscount]"

         ' Add WHERE clause with parameters to query.
         For Each spParam As SqlClient.SqlParameter In aspParams
            ' The same '@' prefix rule as the other filtering methods; the exception is wrapped by
            ' the general handler below.
            If Not spParam.ParameterName.StartsWith("@") Then
               Throw New ApplicationException("Parameter name missing leading '@'. " & _
                                              "Parameter: " & spParam.ParameterName)
            Else
               ' Trim("@"c) gives the column name. For example, "@Type" becomes "[Type] = @Type".
               lstCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "]" & _
                               " = " & spParam.ParameterName)
            End If
         Next spParam

         ' WHERE must come before ORDER BY in SQL, so the filter is appended first and the sort
         ' after it. For example, "... WHERE [Type] = @Type ORDER BY [Description]".
         If lstCriteria.Count > 0 Then
            strSql &= " WHERE " & Join(lstCriteria.ToArray, " AND ")
         End If

         ' Sort results.
         strSql &= " ORDER BY " & strOrderBy

         ' The SQL now has the optional WHERE clause followed by ORDER BY with strOrderBy as
         ' given. An empty strOrderBy leaves "ORDER BY" with nothing after it.
         cnConnection = New SqlClient.SqlConnection(Settings.RmsConnectionString)
         Using cnConnection

            ' Open SQL connection.
            cnConnection.Open()

            cmdCommand = New SqlClient.SqlCommand(strSql, cnConnection)
            Using cmdCommand
               cmdCommand.CommandTimeout = 15
               ' Only the filter parameters are bound; the sort text has no placeholders.
               cmdCommand.Parameters.AddRange(aspParams)

               adaAdapter = New SqlClient.SqlDataAdapter(cmdCommand)
               Using adaAdapter
                  dtTable = New clsDtQuantityDiscount
                  adaAdapter.Fill(dtTable)
               End Using
            End Using

            ' Close SQL connection explicitly (not really necessary - just habit).
            ' SqlConnection is disposed via the Using block. 
            cnConnection.Close()

         End Using

      Catch exError As System.Threading.ThreadAbortException

         Throw

      Catch exError As System.Exception

         Throw New ApplicationException("clsDbQuantityDiscount.GetDataTable: " & _
                                        "Error retrieving data from table ""QuantityDiscount"": " & exError.Message, exError)
      End Try

      ' Returns the filtered rows in the requested order, or an empty table when none match.
      Return dtTable
   End Function

#End Region

End Class
