' Reads rows of the PurchaseOrderEntryDetail table over a caller-supplied SqlConnection and
' returns them either as a typed DataTable or inside a typed DataSet under the table name
' "PurchaseOrderEntryDetail". Every method selects the same eleven columns and builds its SQL in
' the same way. It optionally adds a WHERE clause built from parameter names or a fixed ID, and
' optionally appends a raw ORDER BY fragment. It then runs the query through a SqlDataAdapter with
' a 15-second command timeout. Failures come back as an ApplicationException wrapping the original
' error, except a ThreadAbortException, which passes through unwrapped.
Imports System.Data.SqlClient
Imports VB = Microsoft.VisualBasic
Imports System.Collections.Generic

Partial Friend NotInheritable Class clsDbPurchaseOrderEntryDetail

#Region " Methods "

   ''' <summary>
   ''' Filters with exact equality on each supplied parameter, then sorts by strOrderBy. strOrderBy
   ''' is inserted into the SQL verbatim, so it must be a valid ORDER BY list such as "[Date] DESC,
   ''' [ID]". An empty string leaves a dangling "ORDER BY" and surfaces as the wrapped
   ''' ApplicationException below.
   ''' </summary>
   Friend Overloads Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As System.Data.SqlClient.SqlConnection, ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDbPurchaseOrderEntryDetail.clsDtPurchaseOrderEntryDetail
      Try
         ' Collects one "column = @param" condition per parameter; these are joined with AND
         ' afterwards.
         Dim aWhere As New System.Collections.Generic.List(Of String)
         ' The column list is fixed and matches the columns the other methods in this file select,
         ' so the filled table has the same shape whichever method produced it.
         Dim strSQL As String = _
                   "SELECT " & _
                        "[ID], " & _
                        "[StoreID], " & _
                        "[PurchaseOrderEntryID], " & _
                        "[Date], " & _
                        "[Status], " & _
                        "[SerialID], " & _
                        "[SerialNumber1], " & _
                        "[SerialNumber2], " & _
                        "[SerialNumber3], " & _
                        "[DBTimeStamp], " & _
                        "[InventoryOfflineID] " & _
                    "FROM [PurchaseOrderEntryDetail]"

         ' The parameter name doubles as the column name, so the caller must name each
         ' SqlParameter after a real column of PurchaseOrderEntryDetail. For example, "@StoreID"
         ' filters on [StoreID].
         For Each ParamItem As System.Data.SqlClient.SqlParameter In aspParams
            ' This exception is raised inside the Try, so the general Catch below wraps it again.
            ' The caller therefore sees an outer ApplicationException whose message ends with this
            ' text and whose InnerException is this one.
            If Not ParamItem.ParameterName.StartsWith("@") Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & ParamItem.ParameterName)
            ' Trim removes '@' from both ends of the name, so "@StoreID" yields "[StoreID] =
            ' @StoreID", which binds to the same parameter added to the command below.
            aWhere.Add("[" & ParamItem.ParameterName.Trim("@"c) & "]" & " = " & ParamItem.ParameterName)
         Next

         ' With no parameters the list stays empty, no WHERE is added, and every row of the table
         ' is returned.
         If aWhere.Count > 0 Then strSQL &= " WHERE " & VB.Join(aWhere.ToArray, " AND ")
         ' ORDER BY must follow WHERE in the statement, which is why it is appended only after the
         ' filter has been added.
         strSQL &= " ORDER BY " & strOrderBy

         ' The same parameter objects that produced the WHERE text are attached here, so each
         ' "@Name" placeholder in the SQL has a matching value. A SqlParameter can belong to only
         ' one command's collection at a time.
         Using cmSelect As New System.Data.SqlClient.SqlCommand(strSQL, scConnection)
            ' The timeout is in seconds. A query that runs longer raises a SqlException, which is
            ' wrapped by the Catch below.
            cmSelect.CommandTimeout = 15
            cmSelect.Parameters.AddRange(aspParams)
            ' SqlDataAdapter.Fill opens the connection if it is closed and closes it again
            ' afterwards, so the connection may be passed in either state. An already open
            ' connection is left open.
            Using daTemp As New System.Data.SqlClient.SqlDataAdapter(cmSelect)
               ' Assigning to the function name sets the return value. A new empty table is
               ' created on every call, so a query that matches nothing returns a table with zero
               ' rows rather than Nothing.
               GetDataTableSort = New clsDtPurchaseOrderEntryDetail
               daTemp.Fill(GetDataTableSort)
            End Using
         End Using
      Catch ex As System.Threading.ThreadAbortException
         ' Catching ThreadAbortException first lets it propagate as-is instead of being wrapped by
         ' the general handler below.
         Throw
      Catch ex As System.Exception
         ' The original exception is kept as InnerException. The message prefix is the same for
         ' every DataTable method here, so the stack trace, not the text, identifies the exact
         ' overload.
         Throw New System.ApplicationException("clsDbPurchaseOrderEntryDetail.GetDataTable: Error retrieving data from table ""PurchaseOrderEntryDetail"": " & ex.Message, ex)
      End Try
   End Function

   ''' <summary>
   ''' Works like the equality filter above, except string-valued parameters use LIKE. No ORDER BY
   ''' is added, so row order is whatever the server returns.
   ''' </summary>
   Friend Overloads Shared Function GetDataTableLike(ByVal scConnection As System.Data.SqlClient.SqlConnection, ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDbPurchaseOrderEntryDetail.clsDtPurchaseOrderEntryDetail
      Try
         Dim aWhere As New System.Collections.Generic.List(Of String)
         Dim strSQL As String = _
                                "SELECT " & _
                                    "[ID], " & _
                                    "[StoreID], " & _
                                    "[PurchaseOrderEntryID], " & _
                                    "[Date], " & _
                                    "[Status], " & _
                                    "[SerialID], " & _
                                    "[SerialNumber1], " & _
                                    "[SerialNumber2], " & _
                                    "[SerialNumber3], " & _
                                    "[DBTimeStamp], " & _
                                    "[InventoryOfflineID] " & _
                                "FROM [PurchaseOrderEntryDetail]"

         For Each ParamItem As System.Data.SqlClient.SqlParameter In aspParams
            If Not ParamItem.ParameterName.StartsWith("@") Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & ParamItem.ParameterName)
            ' The choice depends on the runtime type of Value. Nothing and DBNull are not String,
            ' so they take the "=" branch, as do numbers and dates.
            If TypeOf ParamItem.Value Is System.String Then
               ' No wildcards are added here: the caller puts them in the value itself. For
               ' example, @SerialNumber1 = "AB%" matches serial numbers starting with AB, while
               ' "AB" alone matches exactly "AB".
               aWhere.Add("[" & ParamItem.ParameterName.Trim("@"c) & "]" & " LIKE " & ParamItem.ParameterName)
            Else
               ' Non-string values keep exact matching. For example, @StoreID = 3 becomes
               ' "[StoreID] = @StoreID".
               aWhere.Add("[" & ParamItem.ParameterName.Trim("@"c) & "]" & " = " & ParamItem.ParameterName)
            End If
         Next

         ' Mixed filters are combined with AND. For example, @StoreID = 3 and @SerialNumber1 =
         ' "AB%" give "WHERE [StoreID] = @StoreID AND [SerialNumber1] LIKE @SerialNumber1".
         If aWhere.Count > 0 Then strSQL &= " WHERE " & VB.Join(aWhere.ToArray, " AND ")

         Using cmSelect As New System.Data.SqlClient.SqlCommand(strSQL, scConnection)
            cmSelect.CommandTimeout = 15
            cmSelect.Parameters.AddRange(aspParams)
            Using daTemp As New System.Data.SqlClient.SqlDataAdapter(cmSelect)
               GetDataTableLike = New clsDtPurchaseOrderEntryDetail
               ' Fill adds rows to the freshly created table. If it throws, the function exits
               ' through the Catch and no table is returned.
               daTemp.Fill(GetDataTableLike)
            End Using
         End Using
      Catch ex As System.Threading.ThreadAbortException
         Throw
      Catch ex As System.Exception
         ' Wraps any SQL or parameter error with the table name, keeping the cause as
         ' InnerException.
         Throw New System.ApplicationException("clsDbPurchaseOrderEntryDetail.GetDataTable: Error retrieving data from table ""PurchaseOrderEntryDetail"": " & ex.Message, ex)
      End Try
   End Function

   ''' <summary>
   ''' Combines the LIKE-for-strings filtering of GetDataTableLike with the raw strOrderBy sort of
   ''' GetDataTableSort. The sort text is appended unchanged after the WHERE clause.
   ''' </summary>
   Friend Overloads Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As System.Data.SqlClient.SqlConnection, ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDbPurchaseOrderEntryDetail.clsDtPurchaseOrderEntryDetail
      Try
         Dim aWhere As New System.Collections.Generic.List(Of String)
         Dim strSQL As String = _
                                "SELECT " & _
                                    "[ID], " & _
                                    "[StoreID], " & _
                                    "[PurchaseOrderEntryID], " & _
                                    "[Date], " & _
                                    "[Status], " & _
                                    "[SerialID], " & _
                                    "[SerialNumber1], " & _
                                    "[SerialNumber2], " & _
                                    "[SerialNumber3], " & _
                                    "[DBTimeStamp], " & _
                                    "[InventoryOfflineID] " & _
                                "FROM [PurchaseOrderEntryDetail]"

         For Each ParamItem As System.Data.SqlClient.SqlParameter In aspParams
            If Not ParamItem.ParameterName.StartsWith("@") Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & ParamItem.ParameterName)
            ' As in GetDataTableLike, only a value whose runtime type is String switches the
            ' condition to LIKE.
            If TypeOf ParamItem.Value Is System.String Then
               aWhere.Add("[" & ParamItem.ParameterName.Trim("@"c) & "]" & " LIKE " & ParamItem.ParameterName)
            Else
               aWhere.Add("[" & ParamItem.ParameterName.Trim("@"c) & "]" & " = " & ParamItem.ParameterName)
            End If
         Next

         ' If aspParams is empty, the statement reads "... FROM [PurchaseOrderEntryDetail] ORDER
         ' BY ...", which sorts the whole table.
         If aWhere.Count > 0 Then strSQL &= " WHERE " & VB.Join(aWhere.ToArray, " AND ")
         ' Placed after the WHERE clause because SQL requires ORDER BY to come last here.
         strSQL &= " ORDER BY " & strOrderBy

         Using cmSelect As New System.Data.SqlClient.SqlCommand(strSQL, scConnection)
            cmSelect.CommandTimeout = 15
            cmSelect.Parameters.AddRange(aspParams)
            Using daTemp As New System.Data.SqlClient.SqlDataAdapter(cmSelect)
               GetDataTableLikeSort = New clsDtPurchaseOrderEntryDetail
               ' The table is created before Fill so that the adapter has a target. An empty
               ' result still returns this empty table.
               daTemp.Fill(GetDataTableLikeSort)
            End Using
         End Using
      Catch ex As System.Threading.ThreadAbortException
         Throw
      Catch ex As System.Exception
         ' Same wrapping as the other DataTable methods: the cause stays in InnerException.
         Throw New System.ApplicationException("clsDbPurchaseOrderEntryDetail.GetDataTable: Error retrieving data from table ""PurchaseOrderEntryDetail"": " & ex.Message, ex)
      End Try
   End Function

   ''' <summary>
   ''' Returns the rows whose [ID] equals intID. The table is empty when no row has that ID. Because
   ''' the filter is fixed, no parameter-name checks are needed.
   ''' </summary>
   Friend Shared Function GetDataTable(ByVal scConnection As System.Data.SqlClient.SqlConnection, ByVal intID As System.Int32) As clsDbPurchaseOrderEntryDetail.clsDtPurchaseOrderEntryDetail
      Try
         ' The filter is written directly into the SQL with a single @ID placeholder, which the
         ' AddWithValue call below supplies.
         Dim strSQL As String = _
                    "SELECT " & _
                        "[ID], " & _
                        "[StoreID], " & _
                        "[PurchaseOrderEntryID], " & _
                        "[Date], " & _
                        "[Status], " & _
                        "[SerialID], " & _
                        "[SerialNumber1], " & _
                        "[SerialNumber2], " & _
                        "[SerialNumber3], " & _
                        "[DBTimeStamp], " & _
                        "[InventoryOfflineID] " & _
                   "FROM [PurchaseOrderEntryDetail] " & _
                    "WHERE [ID] = @ID"
         Using cmSelect As New System.Data.SqlClient.SqlCommand(strSQL, scConnection)
            cmSelect.CommandTimeout = 15
            ' AddWithValue infers the SQL type from the Int32 argument, so @ID is sent as an int
            ' parameter.
            cmSelect.Parameters.AddWithValue("@ID", intID)
            Using daTemp As New System.Data.SqlClient.SqlDataAdapter(cmSelect)
               GetDataTable = New clsDtPurchaseOrderEntryDetail
               ' Fill runs the command and loads the matching rows into the new typed table.
               daTemp.Fill(GetDataTable)
            End Using
         End Using
      Catch ex As System.Threading.ThreadAbortException
         Throw
      Catch ex As System.Exception
         ' Errors are wrapped with the table name and keep the original exception as
         ' InnerException.
         Throw New System.ApplicationException("clsDbPurchaseOrderEntryDetail.GetDataTable: Error retrieving data from table ""PurchaseOrderEntryDetail"": " & ex.Message, ex)
      End Try
   End Function

   ''' <summary>
   ''' Same single-ID lookup as GetDataTable, with strOrderBy appended as raw SQL. Overload
   ''' resolution keeps this apart from the ParamArray version because an Int32 cannot convert to
   ''' SqlParameter.
   ''' </summary>
   Friend Overloads Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As System.Data.SqlClient.SqlConnection, ByVal intID As System.Int32) As clsDbPurchaseOrderEntryDetail.clsDtPurchaseOrderEntryDetail
      Try
         ' The ORDER BY text is part of the initial concatenation here, after the fixed WHERE [ID]
         ' = @ID clause.
         Dim strSQL As String = _
                    "SELECT " & _
                        "[ID], " & _
                        "[StoreID], " & _
                        "[PurchaseOrderEntryID], " & _
                        "[Date], " & _
                        "[Status], " & _
                        "[SerialID], " & _
                        "[SerialNumber1], " & _
                        "[SerialNumber2], " & _
                        "[SerialNumber3], " & _
                        "[DBTimeStamp], " & _
                        "[InventoryOfflineID] " & _
                   "FROM [PurchaseOrderEntryDetail] " & _
                    "WHERE [ID] = @ID " & _
                "ORDER BY " & strOrderBy
         Using cmSelect As New System.Data.SqlClient.SqlCommand(strSQL, scConnection)
            cmSelect.CommandTimeout = 15
            ' The placeholder @ID in the SQL and the name given here must match exactly, or
            ' execution fails.
            cmSelect.Parameters.AddWithValue("@ID", intID)
            Using daTemp As New System.Data.SqlClient.SqlDataAdapter(cmSelect)
               GetDataTableSort = New clsDtPurchaseOrderEntryDetail
               ' Results are loaded into a new typed table that the function returns.
               daTemp.Fill(GetDataTableSort)
            End Using
         End Using
      Catch ex As System.Threading.ThreadAbortException
         Throw
      Catch ex As System.Exception
         Throw New System.ApplicationException("clsDbPurchaseOrderEntryDetail.GetDataTable: Error retrieving data from table ""PurchaseOrderEntryDetail"": " & ex.Message, ex)
      End Try
   End Function

   ''' <summary>
   ''' Loads the whole table, with no filter and no sort, into a new typed DataSet. A call with only
   ''' a connection binds here rather than to the ParamArray overload, because VB prefers the form
   ''' without expanded ParamArray arguments.
   ''' </summary>
   Friend Overloads Shared Function GetDataSet(ByVal scConnection As System.Data.SqlClient.SqlConnection) As clsDsPurchaseOrderEntryDetail
      Try
         Dim strSQL As String = _
                             "SELECT " & _
                                 "[ID], " & _
                                 "[StoreID], " & _
                                 "[PurchaseOrderEntryID], " & _
                                 "[Date], " & _
                                 "[Status], " & _
                                 "[SerialID], " & _
                                 "[SerialNumber1], " & _
                                 "[SerialNumber2], " & _
                                 "[SerialNumber3], " & _
                                 "[DBTimeStamp], " & _
                                 "[InventoryOfflineID] " & _
                             "FROM [PurchaseOrderEntryDetail]"
         ' Only the SQL text and connection are needed, because no parameters are attached to this
         ' command.
         Using cmSelect As New System.Data.SqlClient.SqlCommand(strSQL, scConnection)
            cmSelect.CommandTimeout = 15
            Using daTemp As New System.Data.SqlClient.SqlDataAdapter(cmSelect)
               GetDataSet = New clsDsPurchaseOrderEntryDetail
               ' Passing "PurchaseOrderEntryDetail" tells Fill which DataTable inside the DataSet
               ' receives the rows. If the DataSet has no table of that name, Fill creates one.
               daTemp.Fill(GetDataSet, "PurchaseOrderEntryDetail")
            End Using
         End Using
      Catch ex As System.Threading.ThreadAbortException
         Throw
      Catch ex As System.Exception
         ' The DataSet methods use their own message prefix, but like the DataTable methods they
         ' keep the cause as InnerException.
         Throw New System.ApplicationException("clsDbPurchaseOrderEntryDetail.GetDataSet: Error retrieving data from table ""PurchaseOrderEntryDetail"": " & ex.Message, ex)
      End Try
   End Function

   ''' <summary>
   ''' Loads every row into the typed DataSet, sorted by the caller's raw ORDER BY text, for example
   ''' "[PurchaseOrderEntryID], [Date]".
   ''' </summary>
   Friend Overloads Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As System.Data.SqlClient.SqlConnection) As clsDsPurchaseOrderEntryDetail
      Try
         ' Without a WHERE clause, ORDER BY can be concatenated directly onto the FROM clause.
         Dim strSQL As String = _
                             "SELECT " & _
                                 "[ID], " & _
                                 "[StoreID], " & _
                                 "[PurchaseOrderEntryID], " & _
                                 "[Date], " & _
                                 "[Status], " & _
                                 "[SerialID], " & _
                                 "[SerialNumber1], " & _
                                 "[SerialNumber2], " & _
                                 "[SerialNumber3], " & _
                                 "[DBTimeStamp], " & _
                                 "[InventoryOfflineID] " & _
                             "FROM [PurchaseOrderEntryDetail] " & _
                         "ORDER BY " & strOrderBy
         Using cmSelect As New System.Data.SqlClient.SqlCommand(strSQL, scConnection)
            cmSelect.CommandTimeout = 15
            Using daTemp As New System.Data.SqlClient.SqlDataAdapter(cmSelect)
               GetDataSetSort = New clsDsPurchaseOrderEntryDetail
               ' Rows arrive in the server's sort order and are added to the named table in that
               ' order.
               daTemp.Fill(GetDataSetSort, "PurchaseOrderEntryDetail")
            End Using
         End Using
      Catch ex As System.Threading.ThreadAbortException
         Throw
      Catch ex As System.Exception
         Throw New System.ApplicationException("clsDbPurchaseOrderEntryDetail.GetDataSet: Error retrieving data from table ""PurchaseOrderEntryDetail"": " & ex.Message, ex)
      End Try
   End Function

   ''' <summary>
   ''' The DataSet counterpart of equality filtering by parameter name. An empty aspParams returns
   ''' the whole table.
   ''' </summary>
   Friend Overloads Shared Function GetDataSet(ByVal scConnection As System.Data.SqlClient.SqlConnection, ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDsPurchaseOrderEntryDetail
      Try
         Dim aWhere As New System.Collections.Generic.List(Of String)
         Dim strSQL As String = _
                             "SELECT " & _
                                  "[ID], " & _
                                  "[StoreID], " & _
                                  "[PurchaseOrderEntryID], " & _
                                  "[Date], " & _
                                  "[Status], " & _
                                  "[SerialID], " & _
                                  "[SerialNumber1], " & _
                                  "[SerialNumber2], " & _
                                  "[SerialNumber3], " & _
                                  "[DBTimeStamp], " & _
                                  "[InventoryOfflineID] " & _
                             "FROM [PurchaseOrderEntryDetail]"

         ' Each parameter name must carry a leading '@' and, once trimmed, must name a real
         ' column.
         For Each ParamItem As System.Data.SqlClient.SqlParameter In aspParams
            If Not ParamItem.ParameterName.StartsWith("@") Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & ParamItem.ParameterName)
            aWhere.Add("[" & ParamItem.ParameterName.Trim("@"c) & "]" & " = " & ParamItem.ParameterName)
         Next

         ' Conditions are joined with AND, so a row must satisfy every supplied parameter.
         If aWhere.Count > 0 Then strSQL &= " WHERE " & VB.Join(aWhere.ToArray, " AND ")

         Using cmSelect As New System.Data.SqlClient.SqlCommand(strSQL, scConnection)
            cmSelect.CommandTimeout = 15
            cmSelect.Parameters.AddRange(aspParams)
            Using daTemp As New System.Data.SqlClient.SqlDataAdapter(cmSelect)
               GetDataSet = New clsDsPurchaseOrderEntryDetail
               ' Fills the "PurchaseOrderEntryDetail" table inside the new DataSet.
               daTemp.Fill(GetDataSet, "PurchaseOrderEntryDetail")
            End Using
         End Using
      Catch ex As System.Threading.ThreadAbortException
         Throw
      Catch ex As System.Exception
         Throw New System.ApplicationException("clsDbPurchaseOrderEntryDetail.GetDataSet: Error retrieving data from table ""PurchaseOrderEntryDetail"": " & ex.Message, ex)
      End Try
   End Function

   ''' <summary>
   ''' Equality filtering plus a raw sort, filling the typed DataSet. Argument order is strOrderBy,
   ''' then connection, then parameters.
   ''' </summary>
   Friend Overloads Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As System.Data.SqlClient.SqlConnection, ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDsPurchaseOrderEntryDetail
      Try
         Dim aWhere As New System.Collections.Generic.List(Of String)
         Dim strSQL As String = _
                             "SELECT " & _
                                  "[ID], " & _
                                  "[StoreID], " & _
                                  "[PurchaseOrderEntryID], " & _
                                  "[Date], " & _
                                  "[Status], " & _
                                  "[SerialID], " & _
                                  "[SerialNumber1], " & _
                                  "[SerialNumber2], " & _
                                  "[SerialNumber3], " & _
                                  "[DBTimeStamp], " & _
                                  "[InventoryOfflineID] " & _
                             "FROM [PurchaseOrderEntryDetail]"

         For Each ParamItem As System.Data.SqlClient.SqlParameter In aspParams
            If Not ParamItem.ParameterName.StartsWith("@") Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & ParamItem.ParameterName)
            aWhere.Add("[" & ParamItem.ParameterName.Trim("@"c) & "]" & " = " & ParamItem.ParameterName)
         Next

         If aWhere.Count > 0 Then strSQL &= " WHERE " & VB.Join(aWhere.ToArray, " AND ")
         ' Appended after any WHERE clause. With no parameters it sorts the full table.
         strSQL &= " ORDER BY " & strOrderBy

         Using cmSelect As New System.Data.SqlClient.SqlCommand(strSQL, scConnection)
            cmSelect.CommandTimeout = 15
            cmSelect.Parameters.AddRange(aspParams)
            Using daTemp As New System.Data.SqlClient.SqlDataAdapter(cmSelect)
               GetDataSetSort = New clsDsPurchaseOrderEntryDetail
               ' Fill targets the named table inside the DataSet, as in the other DataSet methods.
               daTemp.Fill(GetDataSetSort, "PurchaseOrderEntryDetail")
            End Using
         End Using
      Catch ex As System.Threading.ThreadAbortException
         Throw
      Catch ex As System.Exception
         Throw New System.ApplicationException("clsDbPurchaseOrderEntryDetail.GetDataSet: Error retrieving data from table ""PurchaseOrderEntryDetail"": " & ex.Message, ex)
      End Try
   End Function

   ''' <summary>
   ''' Filters like GetDataTableLike, using LIKE for string values and "=" for everything else, and
   ''' returns the rows in a typed DataSet without sorting.
   ''' </summary>
   Friend Overloads Shared Function GetDataSetLike(ByVal scConnection As System.Data.SqlClient.SqlConnection, ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDsPurchaseOrderEntryDetail
      Try
         Dim aWhere As New System.Collections.Generic.List(Of String)
         Dim strSQL As String = _
                                "SELECT " & _
                                     "[ID], " & _
                                     "[StoreID], " & _
                                     "[PurchaseOrderEntryID], " & _
                                     "[Date], " & _
                                     "[Status], " & _
                                     "[SerialID], " & _
                                     "[SerialNumber1], " & _
                                     "[SerialNumber2], " & _
                                     "[SerialNumber3], " & _
                                     "[DBTimeStamp], " & _
                                     "[InventoryOfflineID] " & _
                                "FROM [PurchaseOrderEntryDetail]"

         For Each ParamItem As System.Data.SqlClient.SqlParameter In aspParams
            If Not ParamItem.ParameterName.StartsWith("@") Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & ParamItem.ParameterName)
            ' A string such as "%123" for @SerialNumber2 matches values ending in 123. Any
            ' non-string value, including DBNull, uses equality.
            If TypeOf ParamItem.Value Is System.String Then
               aWhere.Add("[" & ParamItem.ParameterName.Trim("@"c) & "]" & " LIKE " & ParamItem.ParameterName)
            Else
               aWhere.Add("[" & ParamItem.ParameterName.Trim("@"c) & "]" & " = " & ParamItem.ParameterName)
            End If
         Next

         If aWhere.Count > 0 Then strSQL &= " WHERE " & VB.Join(aWhere.ToArray, " AND ")

         Using cmSelect As New System.Data.SqlClient.SqlCommand(strSQL, scConnection)
            cmSelect.CommandTimeout = 15
            cmSelect.Parameters.AddRange(aspParams)
            Using daTemp As New System.Data.SqlClient.SqlDataAdapter(cmSelect)
               GetDataSetLike = New clsDsPurchaseOrderEntryDetail
               ' The result lands in the DataSet table named "PurchaseOrderEntryDetail".
               daTemp.Fill(GetDataSetLike, "PurchaseOrderEntryDetail")
            End Using
         End Using
      Catch ex As System.Threading.ThreadAbortException
         Throw
      Catch ex As System.Exception
         Throw New System.ApplicationException("clsDbPurchaseOrderEntryDetail.GetDataSet: Error retrieving data from table ""PurchaseOrderEntryDetail"": " & ex.Message, ex)
      End Try
   End Function

   ''' <summary>
   ''' The DataSet version of GetDataTableLikeSort: LIKE for string values, "=" for others, and a
   ''' raw ORDER BY after the filter.
   ''' </summary>
   Friend Overloads Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As System.Data.SqlClient.SqlConnection, ByVal ParamArray aspParams() As System.Data.SqlClient.SqlParameter) As clsDsPurchaseOrderEntryDetail
      Try
         Dim aWhere As New System.Collections.Generic.List(Of String)
         Dim strSQL As String = _
                                "SELECT " & _
                                     "[ID], " & _
                                     "[StoreID], " & _
                                     "[PurchaseOrderEntryID], " & _
                                     "[Date], " & _
                                     "[Status], " & _
                                     "[SerialID], " & _
                                     "[SerialNumber1], " & _
                                     "[SerialNumber2], " & _
                                     "[SerialNumber3], " & _
                                     "[DBTimeStamp], " & _
                                     "[InventoryOfflineID] " & _
                                "FROM [PurchaseOrderEntryDetail]"

         For Each ParamItem As System.Data.SqlClient.SqlParameter In aspParams
            If Not ParamItem.ParameterName.StartsWith("@") Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & ParamItem.ParameterName)
            If TypeOf ParamItem.Value Is System.String Then
               aWhere.Add("[" & ParamItem.ParameterName.Trim("@"c) & "]" & " LIKE " & ParamItem.ParameterName)
            Else
               aWhere.Add("[" & ParamItem.ParameterName.Trim("@"c) & "]" & " = " & ParamItem.ParameterName)
            End If
         Next

         ' A single parameter produces "WHERE [col] LIKE @col" or "WHERE [col] = @col" with no
         ' AND.
         If aWhere.Count > 0 Then strSQL &= " WHERE " & VB.Join(aWhere.ToArray, " AND ")
         ' The caller's sort text follows whatever filter was built, or directly follows FROM when
         ' no filter was built.
         strSQL &= " ORDER BY " & strOrderBy

         Using cmSelect As New System.Data.SqlClient.SqlCommand(strSQL, scConnection)
            cmSelect.CommandTimeout = 15
            cmSelect.Parameters.AddRange(aspParams)
            Using daTemp As New System.Data.SqlClient.SqlDataAdapter(cmSelect)
               GetDataSetLikeSort = New clsDsPurchaseOrderEntryDetail
               ' Rows are loaded into the named table of the new typed DataSet.
               daTemp.Fill(GetDataSetLikeSort, "PurchaseOrderEntryDetail")
            End Using
         End Using
      Catch ex As System.Threading.ThreadAbortException
         Throw
      Catch ex As System.Exception
         Throw New System.ApplicationException("clsDbPurchaseOrderEntryDetail.GetDataSet: Error retrieving data from table ""PurchaseOrderEntryDetail"": " & ex.Message, ex)
      End Try
   End Function

   ''' <summary>
   ''' Loads the rows whose [ID] equals intID into a new typed DataSet. The table inside it is empty
   ''' when no row matches.
   ''' </summary>
   Friend Overloads Shared Function GetDataSet(ByVal scConnection As System.Data.SqlClient.SqlConnection, ByVal intID As System.Int32) As clsDsPurchaseOrderEntryDetail
      Try
         Dim strSQL As String = _
                    "SELECT " & _
                        "[ID], " & _
                        "[StoreID], " & _
                        "[PurchaseOrderEntryID], " & _
                        "[Date], " & _
                        "[Status], " & _
                        "[SerialID], " & _
                        "[SerialNumber1], " & _
                        "[SerialNumber2], " & _
                        "[SerialNumber3], " & _
                        "[DBTimeStamp], " & _
                        "[InventoryOfflineID] " & _
                   "FROM [PurchaseOrderEntryDetail] " & _
                    "WHERE [ID] = @ID"
         Using cmSelect As New System.Data.SqlClient.SqlCommand(strSQL, scConnection)
            cmSelect.CommandTimeout = 15
            ' @ID is supplied as an Int32 value, matching the placeholder in the fixed WHERE
            ' clause.
            cmSelect.Parameters.AddWithValue("@ID", intID)
            Using daTemp As New System.Data.SqlClient.SqlDataAdapter(cmSelect)
               GetDataSet = New clsDsPurchaseOrderEntryDetail
               ' As in every DataSet method here, Fill targets the "PurchaseOrderEntryDetail"
               ' table.
               daTemp.Fill(GetDataSet, "PurchaseOrderEntryDetail")
            End Using
         End Using
      Catch ex As System.Threading.ThreadAbortException
         Throw
      Catch ex As System.Exception
         ' Wraps the failure with the table name and keeps the original exception as
         ' InnerException.
         Throw New System.ApplicationException("clsDbPurchaseOrderEntryDetail.GetDataSet: Error retrieving data from table ""PurchaseOrderEntryDetail"": " & ex.Message, ex)
      End Try
   End Function

#End Region

End Class
