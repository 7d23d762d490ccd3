Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbVisaNetBatch

#Region "Get Data (aka Read, SELECT)"

   ' Retrieves data from the database and populates a new DataSet with the data
   ' from the "VisaNetBatch" table based on the matching of the passed parameters (WHERE clause).
   '
   ' NOTE: The value of any passed string parameters are used in an "LIKE" WHERE clause
   '       condition (instead of an "=" condition)!
   Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, _
                                        ByVal ParamArray aspParams() As SqlParameter _
                                        ) As clsDsVisaNetBatch
      ' This overload takes no transaction, so the command runs outside any transaction. If the
      ' connection has a pending local transaction, SqlCommand refuses to execute and the error
      ' comes back wrapped as ApplicationException.
      Try
         ' ADO.NET docs: SqlCommand, http://msdn.microsoft.com/library/329ky7ey.aspx
         Const strSqlSelect As String _
               = "SELECT" _
               & " [ID]" _
               & ", [StoreID]" _
               & ", [RequestTerminalNumber]" _
               & ", [RequestTransmissionDate]" _
               & ", [RequestBatchNumber]" _
               & ", [ResponseRecordFormat]" _
               & ", [ResponseApplicationType]" _
               & ", [ResponseX25RoutingID]" _
               & ", [ResponseRecordType]" _
               & ", [ResponseBatchRecordCount]" _
               & ", [ResponseBatchNetDeposit]" _
               & ", [ResponseBatchResponseCode]" _
               & ", [ResponseBatchNumber]" _
               & ", [ResponseBatchResponseText]" _
               & ", [DBTimeStamp]" _
               & " FROM [VisaNetBatch]"
         ' Append the WHERE clause, if any
         Dim lstWhere As New List(Of String)
         ' Each parameter name also serves as the column name. "@StoreID" filters on [StoreID], so
         ' a name must match a column of VisaNetBatch exactly, apart from the "@".
         For Each spParam As SqlParameter In aspParams
            ' The "@" check runs before any SQL is built, so a bad name fails here rather than as
            ' a server syntax error.
            If Not spParam.ParameterName.StartsWith("@") Then
               Throw New ApplicationException( _
                     "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
            End If

            ' Only a String value gets LIKE. Numbers, dates, DBNull and Nothing are not String, so
            ' they take the "=" branch.
            If TypeOf spParam.Value Is String Then
               ' Use WHERE-clause for LIKE condition
               lstWhere.Add( _
                     "[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
            Else
               ' Use WHERE-clause for = (equality) condition
               lstWhere.Add( _
                     "[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            End If
         Next
         Dim strSql As String
         ' With no parameters there is no WHERE clause and every row of the table is returned.
         If lstWhere.Count > 0 Then
            ' All conditions must hold together. For "@StoreID" = 3 and "@ResponseBatchNumber" =
            ' "12%" this gives "WHERE [StoreID] = @StoreID AND [ResponseBatchNumber] LIKE
            ' @ResponseBatchNumber".
            strSql = strSqlSelect & " WHERE " & Join(lstWhere.ToArray, " AND ")
         Else
            strSql = strSqlSelect
         End If

         ' Define the `VisaNetBatch` DB command
         Using cmVisaNetBatch As New SqlCommand(strSql, scConnection)

            ' Set command timeout
            cmVisaNetBatch.CommandTimeout = 15

            ' The caller's own SqlParameter objects are added here. ADO.NET rejects a parameter
            ' that already sits in another command's collection, so each call needs parameters not
            ' attached elsewhere.
            cmVisaNetBatch.Parameters.AddRange(aspParams)

            ' Create the data adapter
            Using daVisaNetBatch As New SqlDataAdapter(cmVisaNetBatch)
               ' ADO.NET docs: DataSet, http://msdn.microsoft.com/library/System.Data.DataSet.aspx
               Dim dsVisaNetBatch As New clsDsVisaNetBatch()
               ' Fill opens a closed connection and closes it again afterwards, and leaves an
               ' already open one open. Naming the table "VisaNetBatch" makes the rows land in the
               ' data set's table of that name.
               daVisaNetBatch.Fill(dsVisaNetBatch, "VisaNetBatch")
               Return dsVisaNetBatch
            End Using ' daVisaNetBatch
         End Using ' cmVisaNetBatch
      Catch exThrown As System.Threading.ThreadAbortException
         ' This Catch must stay ahead of Catch Exception, because VB takes the first matching
         ' Catch. A thread abort is rethrown unchanged, not wrapped.
         Throw  ' Ignore this exception
      Catch exThrown As Exception
         ' Every other failure, including a timeout after the 15-second CommandTimeout, becomes an
         ' ApplicationException. The original exception is kept as InnerException.
         Throw New ApplicationException( _
               "clsDbVisaNetBatch.GetRecord: " _
               & "Error retrieving data from table ""VisaNetBatch"": " _
               & exThrown.Message, exThrown)
      End Try
   End Function ' GetRecordLike(scConnection, aspParams)

   ' Retrieves the first row (if any) from the `VisaNetBatch` DB table.
   Friend Shared Function GetDataRow( _
         ByVal scConnection As SqlConnection, _
         ByVal stTransaction As SqlTransaction _
         ) As clsDbVisaNetBatch.clsDrVisaNetBatch

      ' This stays Nothing when the table is empty, so callers must check for Nothing before using
      ' the row.
      Dim drVisaNetBatch As clsDbVisaNetBatch.clsDrVisaNetBatch = Nothing
      Try
         ' ADO.NET docs: SqlCommand, http://msdn.microsoft.com/library/329ky7ey.aspx
         Const strSql As String _
               = "SELECT" _
               & " [ID]" _
               & ", [StoreID]" _
               & ", [RequestTerminalNumber]" _
               & ", [RequestTransmissionDate]" _
               & ", [RequestBatchNumber]" _
               & ", [ResponseRecordFormat]" _
               & ", [ResponseApplicationType]" _
               & ", [ResponseX25RoutingID]" _
               & ", [ResponseRecordType]" _
               & ", [ResponseBatchRecordCount]" _
               & ", [ResponseBatchNetDeposit]" _
               & ", [ResponseBatchResponseCode]" _
               & ", [ResponseBatchNumber]" _
               & ", [ResponseBatchResponseText]" _
               & ", [DBTimeStamp]" _
               & " FROM [VisaNetBatch]"

         ' Define the `VisaNetBatch` DB command
         Using cmVisaNetBatch As New SqlCommand(strSql, scConnection, stTransaction)

            ' Set command timeout
            cmVisaNetBatch.CommandTimeout = 15

            ' Create the data adapter
            Using daVisaNetBatch As New SqlDataAdapter(cmVisaNetBatch)
               ' ADO.NET docs: DataTable, http://msdn.microsoft.com/library/System.Data.DataTable.aspx
               Using dtVisaNetBatch As New clsDtVisaNetBatch
                  ' The whole result set is fetched, even though only one row is kept.
                  daVisaNetBatch.Fill(dtVisaNetBatch)
                  ' There is no ORDER BY, so "first" is whatever order the server returns. It is
                  ' not guaranteed to be the lowest ID or the newest row.
                  If dtVisaNetBatch.Rows.Count > 0 Then
                     ' DirectCast needs the table's rows to be clsDrVisaNetBatch. Any other row
                     ' type throws InvalidCastException, which is then wrapped below.
                     drVisaNetBatch = DirectCast(dtVisaNetBatch.Rows(0), clsDbVisaNetBatch.clsDrVisaNetBatch)
                  End If
               End Using ' dtVisaNetBatch
            End Using ' daVisaNetBatch
         End Using ' cmVisaNetBatch
      Catch exThrown As System.Threading.ThreadAbortException
         Throw  ' Ignore this exception
      Catch exThrown As Exception
         Throw New ApplicationException( _
               "clsDbVisaNetBatch.GetDataRow: " _
               & "Error retrieving data from table ""VisaNetBatch"": " _
               & exThrown.Message, exThrown)
      End Try

      ' This is reached only when no exception occurred. Every failure leaves through a Throw in
      ' the Catch blocks.
      Return drVisaNetBatch
   End Function

   ' Retrieves the first row (if any) from the `VisaNetBatch` DB table
   ' matching the WHERE clauses.
   Friend Shared Function GetDataRow( _
         ByVal scConnection As SqlConnection, _
         ByVal stTransaction As SqlTransaction, _
         ByVal ParamArray aspParams() As SqlParameter _
         ) As clsDbVisaNetBatch.clsDrVisaNetBatch
      ' This stays Nothing when no row matches the filters.
      Dim drVisaNetBatch As clsDbVisaNetBatch.clsDrVisaNetBatch = Nothing
      Try
         ' ADO.NET docs: SqlCommand, http://msdn.microsoft.com/library/329ky7ey.aspx
         Const strSqlSelect As String _
               = "SELECT" _
               & " [ID]" _
               & ", [StoreID]" _
               & ", [RequestTerminalNumber]" _
               & ", [RequestTransmissionDate]" _
               & ", [RequestBatchNumber]" _
               & ", [ResponseRecordFormat]" _
               & ", [ResponseApplicationType]" _
               & ", [ResponseX25RoutingID]" _
               & ", [ResponseRecordType]" _
               & ", [ResponseBatchRecordCount]" _
               & ", [ResponseBatchNetDeposit]" _
               & ", [ResponseBatchResponseCode]" _
               & ", [ResponseBatchNumber]" _
               & ", [ResponseBatchResponseText]" _
               & ", [DBTimeStamp]" _
               & " FROM [VisaNetBatch]"
         ' Append the WHERE clause, if any
         Dim lstWhere As New List(Of String)
         ' Unlike GetDataRowLike, every parameter here is compared with "=", including strings, so
         ' "%" and "_" in a value are matched literally.
         For Each spParam As SqlParameter In aspParams
            If Not spParam.ParameterName.StartsWith("@") Then
               Throw New ApplicationException( _
                     "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
            End If

            ' Use WHERE-clause for = (equality) condition
            lstWhere.Add( _
                  "[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
         Next
         Dim strSql As String
         If lstWhere.Count > 0 Then
            strSql = strSqlSelect & " WHERE " & Join(lstWhere.ToArray, " AND ")
         Else
            strSql = strSqlSelect
         End If

         ' Define the `VisaNetBatch` DB command
         Using cmVisaNetBatch As New SqlCommand(strSql, scConnection, stTransaction)

            ' Set command timeout
            cmVisaNetBatch.CommandTimeout = 15

            ' These are the same parameter objects the WHERE text refers to. Their names must
            ' appear exactly as in the clause built above.
            cmVisaNetBatch.Parameters.AddRange(aspParams)

            ' Create the data adapter
            Using daVisaNetBatch As New SqlDataAdapter(cmVisaNetBatch)
               ' ADO.NET docs: DataTable, http://msdn.microsoft.com/library/System.Data.DataTable.aspx
               Using dtVisaNetBatch As New clsDtVisaNetBatch
                  daVisaNetBatch.Fill(dtVisaNetBatch)
                  If dtVisaNetBatch.Rows.Count > 0 Then
                     ' Only the first matching row is returned. Further matches are silently
                     ' dropped, in server order.
                     drVisaNetBatch = DirectCast(dtVisaNetBatch.Rows(0), clsDbVisaNetBatch.clsDrVisaNetBatch)
                  End If
               End Using ' dtVisaNetBatch
            End Using ' daVisaNetBatch
         End Using ' cmVisaNetBatch
      Catch exThrown As System.Threading.ThreadAbortException
         Throw  ' Ignore this exception
      Catch exThrown As Exception
         Throw New ApplicationException( _
               "clsDbVisaNetBatch.GetDataRow: " _
               & "Error retrieving data from table ""VisaNetBatch"": " _
               & exThrown.Message, exThrown)
      End Try

      Return drVisaNetBatch
   End Function

   ' Retrieves the first row (if any) from the `VisaNetBatch` DB table
   ' matching the WHERE clauses.
   '
   ' NOTE: The value of any passed string parameters are used in an "LIKE" WHERE clause
   '       condition (instead of an "=" condition)!
   Friend Shared Function GetDataRowLike( _
         ByVal scConnection As SqlConnection, _
         ByVal stTransaction As SqlTransaction, _
         ByVal ParamArray aspParams() As SqlParameter _
         ) As clsDbVisaNetBatch.clsDrVisaNetBatch
      ' This stays Nothing when no row matches the filters.
      Dim drVisaNetBatch As clsDbVisaNetBatch.clsDrVisaNetBatch = Nothing
      Try
         ' ADO.NET docs: SqlCommand, http://msdn.microsoft.com/library/329ky7ey.aspx
         Const strSqlSelect As String _
               = "SELECT" _
               & " [ID]" _
               & ", [StoreID]" _
               & ", [RequestTerminalNumber]" _
               & ", [RequestTransmissionDate]" _
               & ", [RequestBatchNumber]" _
               & ", [ResponseRecordFormat]" _
               & ", [ResponseApplicationType]" _
               & ", [ResponseX25RoutingID]" _
               & ", [ResponseRecordType]" _
               & ", [ResponseBatchRecordCount]" _
               & ", [ResponseBatchNetDeposit]" _
               & ", [ResponseBatchResponseCode]" _
               & ", [ResponseBatchNumber]" _
               & ", [ResponseBatchResponseText]" _
               & ", [DBTimeStamp]" _
               & " FROM [VisaNetBatch]"
         ' Append the WHERE clause, if any
         Dim lstWhere As New List(Of String)
         For Each spParam As SqlParameter In aspParams
            If Not spParam.ParameterName.StartsWith("@") Then
               Throw New ApplicationException( _
                     "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
            End If

            ' A string value without "%" or "_" still goes through LIKE, so it behaves much like
            ' an exact match. Callers add the wildcards themselves, e.g. "12%".
            If TypeOf spParam.Value Is String Then
               ' Use WHERE-clause for LIKE condition
               lstWhere.Add( _
                     "[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
            Else
               ' Use WHERE-clause for = (equality) condition
               lstWhere.Add( _
                     "[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            End If
         Next
         Dim strSql As String
         If lstWhere.Count > 0 Then
            strSql = strSqlSelect & " WHERE " & Join(lstWhere.ToArray, " AND ")
         Else
            strSql = strSqlSelect
         End If

         ' Define the `VisaNetBatch` DB command
         Using cmVisaNetBatch As New SqlCommand(strSql, scConnection, stTransaction)

            ' Set command timeout
            cmVisaNetBatch.CommandTimeout = 15

            ' These are the caller's parameter objects, so a parameter still held by another
            ' command's collection is rejected.
            cmVisaNetBatch.Parameters.AddRange(aspParams)

            ' Create the data adapter
            Using daVisaNetBatch As New SqlDataAdapter(cmVisaNetBatch)
               ' ADO.NET docs: DataTable, http://msdn.microsoft.com/library/System.Data.DataTable.aspx
               Using dtVisaNetBatch As New clsDtVisaNetBatch
                  daVisaNetBatch.Fill(dtVisaNetBatch)
                  If dtVisaNetBatch.Rows.Count > 0 Then
                     ' When several rows match the pattern, only the first in server order is
                     ' returned.
                     drVisaNetBatch = DirectCast(dtVisaNetBatch.Rows(0), clsDbVisaNetBatch.clsDrVisaNetBatch)
                  End If
               End Using ' dtVisaNetBatch
            End Using ' daVisaNetBatch
         End Using ' cmVisaNetBatch
      Catch exThrown As System.Threading.ThreadAbortException
         Throw  ' Ignore this exception
      Catch exThrown As Exception
         Throw New ApplicationException( _
               "clsDbVisaNetBatch.GetDataRow: " _
               & "Error retrieving data from table ""VisaNetBatch"": " _
               & exThrown.Message, exThrown)
      End Try

      ' This is Nothing when nothing matched, otherwise a row of a fresh clsDtVisaNetBatch.
      Return drVisaNetBatch
   End Function

   ' Retrieves all rows from `VisaNetBatch` DB table and adds
   ' them to a new DataTable (which is returned).
   Friend Shared Function GetDataTable( _
         ByVal scConnection As SqlConnection, _
         ByVal stTransaction As SqlTransaction _
         ) As clsDbVisaNetBatch.clsDtVisaNetBatch

      ' This is assigned only inside the Try. Every failure path throws, so the Return below never
      ' sees an unassigned value.
      Dim dtVisaNetBatch As clsDbVisaNetBatch.clsDtVisaNetBatch
      Try
         ' ADO.NET docs: SqlCommand, http://msdn.microsoft.com/library/329ky7ey.aspx
         Const strSql As String _
               = "SELECT" _
               & " [ID]" _
               & ", [StoreID]" _
               & ", [RequestTerminalNumber]" _
               & ", [RequestTransmissionDate]" _
               & ", [RequestBatchNumber]" _
               & ", [ResponseRecordFormat]" _
               & ", [ResponseApplicationType]" _
               & ", [ResponseX25RoutingID]" _
               & ", [ResponseRecordType]" _
               & ", [ResponseBatchRecordCount]" _
               & ", [ResponseBatchNetDeposit]" _
               & ", [ResponseBatchResponseCode]" _
               & ", [ResponseBatchNumber]" _
               & ", [ResponseBatchResponseText]" _
               & ", [DBTimeStamp]" _
               & " FROM [VisaNetBatch]"

         ' Define the `VisaNetBatch` DB command
         Using cmVisaNetBatch As New SqlCommand(strSql, scConnection, stTransaction)

            ' Set command timeout
            cmVisaNetBatch.CommandTimeout = 15

            ' Create the data adapter
            Using daVisaNetBatch As New SqlDataAdapter(cmVisaNetBatch)
               ' ADO.NET docs: DataTable, http://msdn.microsoft.com/library/System.Data.DataTable.aspx
               dtVisaNetBatch = New clsDtVisaNetBatch()
               ' When the table is empty, Fill leaves an empty table, so the caller gets a table
               ' with zero rows, not Nothing.
               daVisaNetBatch.Fill(dtVisaNetBatch)
            End Using ' daVisaNetBatch
         End Using ' cmVisaNetBatch
      Catch exThrown As System.Threading.ThreadAbortException
         Throw  ' Ignore this exception
      Catch exThrown As Exception
         Throw New ApplicationException( _
               "clsDbVisaNetBatch.GetDataTable: " _
               & "Error retrieving data from table ""VisaNetBatch"": " _
               & exThrown.Message, exThrown)
      End Try

      Return dtVisaNetBatch
   End Function

   ' Retrieves all rows from the `VisaNetBatch` DB table, sorted by the given parameter,
   ' and adds them to a new DataTable (which is returned).
   Friend Shared Function GetDataTableSort( _
         ByVal strOrderBy As String, _
         ByVal scConnection As SqlConnection, _
         ByVal stTransaction As SqlTransaction _
         ) As clsDbVisaNetBatch.clsDtVisaNetBatch

      ' This is assigned only inside the Try. Every failure path throws before the Return.
      Dim dtVisaNetBatch As clsDbVisaNetBatch.clsDtVisaNetBatch
      Try
         ' ADO.NET docs: SqlCommand, http://msdn.microsoft.com/library/329ky7ey.aspx
         Const strSqlSelect As String _
               = "SELECT" _
               & " [ID]" _
               & ", [StoreID]" _
               & ", [RequestTerminalNumber]" _
               & ", [RequestTransmissionDate]" _
               & ", [RequestBatchNumber]" _
               & ", [ResponseRecordFormat]" _
               & ", [ResponseApplicationType]" _
               & ", [ResponseX25RoutingID]" _
               & ", [ResponseRecordType]" _
               & ", [ResponseBatchRecordCount]" _
               & ", [ResponseBatchNetDeposit]" _
               & ", [ResponseBatchResponseCode]" _
               & ", [ResponseBatchNumber]" _
               & ", [ResponseBatchResponseText]" _
               & ", [DBTimeStamp]" _
               & " FROM [VisaNetBatch]"
         ' strOrderBy goes into the SQL text as it stands, not as a parameter. It must be a valid
         ' ORDER BY list such as "[RequestTransmissionDate] DESC, [ID]". An empty string leaves a
         ' bare "ORDER BY", which the server rejects and which surfaces as ApplicationException.
         Dim strSql As String = strSqlSelect & " ORDER BY " & strOrderBy

         ' Define the `VisaNetBatch` DB command
         Using cmVisaNetBatch As New SqlCommand(strSql, scConnection, stTransaction)

            ' Set command timeout
            cmVisaNetBatch.CommandTimeout = 15

            ' Create the data adapter
            Using daVisaNetBatch As New SqlDataAdapter(cmVisaNetBatch)
               ' ADO.NET docs: DataTable, http://msdn.microsoft.com/library/System.Data.DataTable.aspx
               dtVisaNetBatch = New clsDtVisaNetBatch()
               ' Rows arrive in the order the ORDER BY clause produced, and the DataTable keeps
               ' that order.
               daVisaNetBatch.Fill(dtVisaNetBatch)
            End Using ' daVisaNetBatch
         End Using ' cmVisaNetBatch
      Catch exThrown As System.Threading.ThreadAbortException
         Throw  ' Ignore this exception
      Catch exThrown As Exception
         Throw New ApplicationException( _
               "clsDbVisaNetBatch.GetDataTable: " _
               & "Error retrieving data from table ""VisaNetBatch"": " _
               & exThrown.Message, exThrown)
      End Try

      Return dtVisaNetBatch
   End Function ' GetDataTableSort(strOrderBy, scConnection, stTransaction)

   ' Retrieves all rows (matching the WHERE clause) from the `VisaNetBatch` DB table
   ' and adds them to a new DataTable (which is returned).
   Friend Shared Function GetDataTable( _
         ByVal scConnection As SqlConnection, _
         ByVal stTransaction As SqlTransaction, _
         ByVal ParamArray aspParams() As SqlParameter _
         ) As clsDbVisaNetBatch.clsDtVisaNetBatch

      ' This is assigned only inside the Try. Every failure path throws before the Return.
      Dim dtVisaNetBatch As clsDbVisaNetBatch.clsDtVisaNetBatch
      Try
         ' ADO.NET docs: SqlCommand, http://msdn.microsoft.com/library/329ky7ey.aspx
         Const strSqlSelect As String _
               = "SELECT" _
               & " [ID]" _
               & ", [StoreID]" _
               & ", [RequestTerminalNumber]" _
               & ", [RequestTransmissionDate]" _
               & ", [RequestBatchNumber]" _
               & ", [ResponseRecordFormat]" _
               & ", [ResponseApplicationType]" _
               & ", [ResponseX25RoutingID]" _
               & ", [ResponseRecordType]" _
               & ", [ResponseBatchRecordCount]" _
               & ", [ResponseBatchNetDeposit]" _
               & ", [ResponseBatchResponseCode]" _
               & ", [ResponseBatchNumber]" _
               & ", [ResponseBatchResponseText]" _
               & ", [DBTimeStamp]" _
               & " FROM [VisaNetBatch]"
         ' Append the WHERE clause, if any
         Dim lstWhere As New List(Of String)
         ' Every parameter is compared with "=". A DBNull or Nothing value is sent as-is and also
         ' uses "=".
         For Each spParam As SqlParameter In aspParams
            If Not spParam.ParameterName.StartsWith("@") Then
               Throw New ApplicationException( _
                     "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
            End If

            ' Use WHERE-clause for = (equality) condition
            lstWhere.Add( _
                  "[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
         Next
         Dim strSql As String
         If lstWhere.Count > 0 Then
            ' Conditions are combined with AND, so each added parameter can only narrow the
            ' result.
            strSql = strSqlSelect & " WHERE " & Join(lstWhere.ToArray, " AND ")
         Else
            strSql = strSqlSelect
         End If

         ' Define the `VisaNetBatch` DB command
         Using cmVisaNetBatch As New SqlCommand(strSql, scConnection, stTransaction)

            ' Set command timeout
            cmVisaNetBatch.CommandTimeout = 15

            cmVisaNetBatch.Parameters.AddRange(aspParams)

            ' Create the data adapter
            Using daVisaNetBatch As New SqlDataAdapter(cmVisaNetBatch)
               ' ADO.NET docs: DataTable, http://msdn.microsoft.com/library/System.Data.DataTable.aspx
               dtVisaNetBatch = New clsDtVisaNetBatch()
               ' When no row matches, the result is an empty table, not Nothing.
               daVisaNetBatch.Fill(dtVisaNetBatch)
            End Using ' daVisaNetBatch
         End Using ' cmVisaNetBatch
      Catch exThrown As System.Threading.ThreadAbortException
         Throw  ' Ignore this exception
      Catch exThrown As Exception
         Throw New ApplicationException( _
               "clsDbVisaNetBatch.GetDataTable: " _
               & "Error retrieving data from table ""VisaNetBatch"": " _
               & exThrown.Message, exThrown)
      End Try

      Return dtVisaNetBatch
   End Function ' GetDataTable(scConnection, stTransaction, aspParams)

   ' Retrieves all rows (matching the WHERE clause) from the `VisaNetBatch` DB table
   ' sorted by the given parameter, and adds them to a new DataTable (which is returned).
   Friend Shared Function GetDataTableSort( _
         ByVal strOrderBy As String, _
         ByVal scConnection As SqlConnection, _
         ByVal stTransaction As SqlTransaction, _
         ByVal ParamArray aspParams() As SqlParameter _
         ) As clsDbVisaNetBatch.clsDtVisaNetBatch

      ' This is assigned only inside the Try. Every failure path throws before the Return.
      Dim dtVisaNetBatch As clsDbVisaNetBatch.clsDtVisaNetBatch
      Try
         ' ADO.NET docs: SqlCommand, http://msdn.microsoft.com/library/329ky7ey.aspx
         Const strSqlSelect As String _
               = "SELECT" _
               & " [ID]" _
               & ", [StoreID]" _
               & ", [RequestTerminalNumber]" _
               & ", [RequestTransmissionDate]" _
               & ", [RequestBatchNumber]" _
               & ", [ResponseRecordFormat]" _
               & ", [ResponseApplicationType]" _
               & ", [ResponseX25RoutingID]" _
               & ", [ResponseRecordType]" _
               & ", [ResponseBatchRecordCount]" _
               & ", [ResponseBatchNetDeposit]" _
               & ", [ResponseBatchResponseCode]" _
               & ", [ResponseBatchNumber]" _
               & ", [ResponseBatchResponseText]" _
               & ", [DBTimeStamp]" _
               & " FROM [VisaNetBatch]"
         ' Append the WHERE clause, if any
         Dim lstWhere As New List(Of String)
         ' Every parameter is compared with "=", as in GetDataTable. Only the Like variants switch
         ' strings to LIKE.
         For Each spParam As SqlParameter In aspParams
            If Not spParam.ParameterName.StartsWith("@") Then
               Throw New ApplicationException( _
                     "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
            End If

            ' Use WHERE-clause for = (equality) condition
            lstWhere.Add( _
                  "[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
         Next
         Dim strSql As String
         If lstWhere.Count > 0 Then
            strSql = strSqlSelect & " WHERE " & Join(lstWhere.ToArray, " AND ")
         Else
            strSql = strSqlSelect
         End If
         ' ORDER BY must come after the WHERE clause, so it is appended only once the filters are
         ' in place. strOrderBy is inserted verbatim and must be valid SQL sort text.
         strSql &= " ORDER BY " & strOrderBy

         ' Define the `VisaNetBatch` DB command
         Using cmVisaNetBatch As New SqlCommand(strSql, scConnection, stTransaction)

            ' Set command timeout
            cmVisaNetBatch.CommandTimeout = 15

            ' The parameters are added after the text is complete. Only the WHERE clause refers to
            ' them, never the ORDER BY text.
            cmVisaNetBatch.Parameters.AddRange(aspParams)

            ' Create the data adapter
            Using daVisaNetBatch As New SqlDataAdapter(cmVisaNetBatch)
               ' ADO.NET docs: DataTable, http://msdn.microsoft.com/library/System.Data.DataTable.aspx
               dtVisaNetBatch = New clsDtVisaNetBatch()
               daVisaNetBatch.Fill(dtVisaNetBatch)
            End Using ' daVisaNetBatch
         End Using ' cmVisaNetBatch
      Catch exThrown As System.Threading.ThreadAbortException
         Throw  ' Ignore this exception
      Catch exThrown As Exception
         Throw New ApplicationException( _
               "clsDbVisaNetBatch.GetDataTable: " _
               & "Error retrieving data from table ""VisaNetBatch"": " _
               & exThrown.Message, exThrown)
      End Try

      Return dtVisaNetBatch
   End Function ' GetDataTableSort(strOrderBy, scConnection, stTransaction, aspParams)

   ' Retrieves all rows (matching the WHERE clause) from the `VisaNetBatch` DB table
   ' and adds them to a new DataTable (which is returned).
   '
   ' NOTE: The value of any passed string parameters are used in an "LIKE" WHERE clause
   '       condition (instead of an "=" condition)!
   Friend Shared Function GetDataTableLike( _
         ByVal scConnection As SqlConnection, _
         ByVal stTransaction As SqlTransaction, _
         ByVal ParamArray aspParams() As SqlParameter _
         ) As clsDbVisaNetBatch.clsDtVisaNetBatch

      ' This is assigned only inside the Try. Every failure path throws before the Return.
      Dim dtVisaNetBatch As clsDbVisaNetBatch.clsDtVisaNetBatch
      Try
         ' ADO.NET docs: SqlCommand, http://msdn.microsoft.com/library/329ky7ey.aspx
         Const strSqlSelect As String _
               = "SELECT" _
               & " [ID]" _
               & ", [StoreID]" _
               & ", [RequestTerminalNumber]" _
               & ", [RequestTransmissionDate]" _
               & ", [RequestBatchNumber]" _
               & ", [ResponseRecordFormat]" _
               & ", [ResponseApplicationType]" _
               & ", [ResponseX25RoutingID]" _
               & ", [ResponseRecordType]" _
               & ", [ResponseBatchRecordCount]" _
               & ", [ResponseBatchNetDeposit]" _
               & ", [ResponseBatchResponseCode]" _
               & ", [ResponseBatchNumber]" _
               & ", [ResponseBatchResponseText]" _
               & ", [DBTimeStamp]" _
               & " FROM [VisaNetBatch]"
         ' Append the WHERE clause, if any
         Dim lstWhere As New List(Of String)
         For Each spParam As SqlParameter In aspParams
            If Not spParam.ParameterName.StartsWith("@") Then
               Throw New ApplicationException( _
                     "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
            End If

            ' Strings get LIKE, so a value like "VN%" matches every row whose column starts with
            ' "VN". Other value types still use "=".
            If TypeOf spParam.Value Is String Then
               ' Use WHERE-clause for LIKE condition
               lstWhere.Add( _
                     "[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
            Else
               ' Use WHERE-clause for = (equality) condition
               lstWhere.Add( _
                     "[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            End If
         Next
         Dim strSql As String
         If lstWhere.Count > 0 Then
            strSql = strSqlSelect & " WHERE " & Join(lstWhere.ToArray, " AND ")
         Else
            strSql = strSqlSelect
         End If

         ' Define the `VisaNetBatch` DB command
         Using cmVisaNetBatch As New SqlCommand(strSql, scConnection, stTransaction)

            ' Set command timeout
            cmVisaNetBatch.CommandTimeout = 15

            cmVisaNetBatch.Parameters.AddRange(aspParams)

            ' Create the data adapter
            Using daVisaNetBatch As New SqlDataAdapter(cmVisaNetBatch)
               ' ADO.NET docs: DataTable, http://msdn.microsoft.com/library/System.Data.DataTable.aspx
               dtVisaNetBatch = New clsDtVisaNetBatch()
               ' When nothing matches the patterns, the result is an empty table, not Nothing.
               daVisaNetBatch.Fill(dtVisaNetBatch)
            End Using ' daVisaNetBatch
         End Using ' cmVisaNetBatch
      Catch exThrown As System.Threading.ThreadAbortException
         Throw  ' Ignore this exception
      Catch exThrown As Exception
         Throw New ApplicationException( _
               "clsDbVisaNetBatch.GetDataTable: " _
               & "Error retrieving data from table ""VisaNetBatch"": " _
               & exThrown.Message, exThrown)
      End Try

      Return dtVisaNetBatch
   End Function ' GetDataTableLike(scConnection, stTransaction, aspParams)

   ' Retrieves all rows (matching the WHERE clause) from the `VisaNetBatch` DB table
   ' sorted by the given parameter, and adds them to a new DataTable (which is returned).
   '
   ' NOTE: The value of any passed string parameters are used in an "LIKE" WHERE clause
   '       condition (instead of an "=" condition)!
   Friend Shared Function GetDataTableLikeSort( _
         ByVal strOrderBy As String, _
         ByVal scConnection As SqlConnection, _
         ByVal stTransaction As SqlTransaction, _
         ByVal ParamArray aspParams() As SqlParameter _
         ) As clsDbVisaNetBatch.clsDtVisaNetBatch

      ' This is assigned only inside the Try. Every failure path throws before the Return.
      Dim dtVisaNetBatch As clsDbVisaNetBatch.clsDtVisaNetBatch
      Try
         ' ADO.NET docs: SqlCommand, http://msdn.microsoft.com/library/329ky7ey.aspx
         Const strSqlSelect As String _
               = "SELECT" _
               & " [ID]" _
               & ", [StoreID]" _
               & ", [RequestTerminalNumber]" _
               & ", [RequestTransmissionDate]" _
               & ", [RequestBatchNumber]" _
               & ", [ResponseRecordFormat]" _
               & ", [ResponseApplicationType]" _
               & ", [ResponseX25RoutingID]" _
               & ", [ResponseRecordType]" _
               & ", [ResponseBatchRecordCount]" _
               & ", [ResponseBatchNetDeposit]" _
               & ", [ResponseBatchResponseCode]" _
               & ", [ResponseBatchNumber]" _
               & ", [ResponseBatchResponseText]" _
               & ", [DBTimeStamp]" _
               & " FROM [VisaNetBatch]"
         ' Append the WHERE clause, if any
         Dim lstWhere As New List(Of String)
         For Each spParam As SqlParameter In aspParams
            If Not spParam.ParameterName.StartsWith("@") Then
               Throw New ApplicationException( _
                     "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
            End If

            ' Strings get LIKE and all other values get "=", the same rule as GetDataTableLike.
            If TypeOf spParam.Value Is String Then
               ' Use WHERE-clause for LIKE condition
               lstWhere.Add( _
                     "[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
            Else
               ' Use WHERE-clause for = (equality) condition
               lstWhere.Add( _
                     "[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            End If
         Next
         Dim strSql As String
         If lstWhere.Count > 0 Then
            strSql = strSqlSelect & " WHERE " & Join(lstWhere.ToArray, " AND ")
         Else
            strSql = strSqlSelect
         End If
         ' The sort text is appended after the WHERE clause and goes into the SQL as it stands. An
         ' empty strOrderBy makes the statement fail.
         strSql &= " ORDER BY " & strOrderBy

         ' Define the `VisaNetBatch` DB command
         Using cmVisaNetBatch As New SqlCommand(strSql, scConnection, stTransaction)

            ' Set command timeout
            cmVisaNetBatch.CommandTimeout = 15

            cmVisaNetBatch.Parameters.AddRange(aspParams)

            ' Create the data adapter
            Using daVisaNetBatch As New SqlDataAdapter(cmVisaNetBatch)
               ' ADO.NET docs: DataTable, http://msdn.microsoft.com/library/System.Data.DataTable.aspx
               dtVisaNetBatch = New clsDtVisaNetBatch()
               ' Rows come back filtered by the patterns and sorted by strOrderBy. When nothing
               ' matches, the result is an empty table, not Nothing.
               daVisaNetBatch.Fill(dtVisaNetBatch)
            End Using ' daVisaNetBatch
         End Using ' cmVisaNetBatch
      Catch exThrown As System.Threading.ThreadAbortException
         Throw  ' Ignore this exception
      Catch exThrown As Exception
         Throw New ApplicationException( _
               "clsDbVisaNetBatch.GetDataTable: " _
               & "Error retrieving data from table ""VisaNetBatch"": " _
               & exThrown.Message, exThrown)
      End Try

      Return dtVisaNetBatch
   End Function ' GetDataTableLikeSort(strOrderBy, scConnection, stTransaction, aspParams)

#End Region ' Get Data (aka Read, SELECT)

End Class ' clsDbVisaNetBatch
