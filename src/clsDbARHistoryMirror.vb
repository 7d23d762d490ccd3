' Reads and writes rows of the ARHistoryMirror table through parameterized SQL, mostly in three
' shapes per operation: one that opens and closes its own connection from
' Settings.RmsConnectionString, one that runs on a connection the caller has already opened, and
' one that also joins the caller's SqlTransaction. The Insert and fixed-argument Update methods
' bind all eight writable columns. The ParamArray Update and the GetDataRow lookups instead build
' their SET or WHERE clause from the names of the SqlParameter objects passed in, so each name
' must be '@' followed by a column name. Each lookup fills a clsDtARHistoryMirror table and
' returns only its first row, or Nothing when there is none. Any failure other than a thread abort
' is rethrown as an ApplicationException naming the method and table, with the original exception
' kept as InnerException.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbARHistoryMirror

#Region " Insert Methods "

    ' Insert method
    Friend Shared Sub Insert(ByVal intID As Integer, _
                             ByVal intStoreID As Integer, _
                             ByVal intLocalARHistoryType As Integer, _
                             ByVal intRemoteStoreID As Integer, _
                             ByVal intRemoteARID As Integer, _
                             ByVal intRemotePaymentID As Integer, _
                             ByVal decPayment As Decimal, _
                             ByVal blnIsProcessed As Boolean)
        Try
            ' insert record to database
            Const strSQL As String = _
                    "INSERT INTO [ARHistoryMirror] " & _
                    "([ID], [StoreID], [LocalARHistoryType], [RemoteStoreID], [RemoteARID], [RemotePaymentID], [Payment], [IsProcessed]) " & _
                    "VALUES " & _
                    "(@ID, @StoreID, @LocalARHistoryType, @RemoteStoreID, @RemoteARID, @RemotePaymentID, @Payment, @IsProcessed)"
            ' The connection belongs to this call alone, and the Using block disposes it even when
            ' the insert throws, so a failed insert leaves no connection open.
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                ' Opening happens inside the Try, so an unreachable server or a bad connection
                ' string is reported through the same wrapped ApplicationException as a failed
                ' insert.
                scConnection.Open()
                Using scinsert As SqlCommand = New SqlCommand(strSQL, scConnection)
                    ' CommandTimeout is in seconds; an insert still running after 15 seconds
                    ' raises a SqlException, which the general Catch below wraps.
                    scinsert.CommandTimeout = 15
                    ' The key value comes from the caller and is written as given; nothing here
                    ' generates or reads back an ID.
                    scinsert.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    scinsert.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    scinsert.Parameters.Add("@LocalARHistoryType", SqlDbType.Int).Value = intLocalARHistoryType
                    scinsert.Parameters.Add("@RemoteStoreID", SqlDbType.Int).Value = intRemoteStoreID
                    scinsert.Parameters.Add("@RemoteARID", SqlDbType.Int).Value = intRemoteARID
                    scinsert.Parameters.Add("@RemotePaymentID", SqlDbType.Int).Value = intRemotePaymentID
                    ' SqlDbType.Money keeps four decimal places and has a fixed range, so a
                    ' Decimal outside that range makes the command fail, and the error reaches the
                    ' caller wrapped.
                    scinsert.Parameters.Add("@Payment", SqlDbType.Money).Value = decPayment
                    ' Bit stores True as 1 and False as 0.
                    scinsert.Parameters.Add("@IsProcessed", SqlDbType.Bit).Value = blnIsProcessed

                    ' run the SQL
                    scinsert.ExecuteNonQuery()
                End Using
                scConnection.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            ' The abort is rethrown before the general handler can catch it, so a thread abort is
            ' never disguised as a database error.
            Throw

        Catch ex As Exception
            ' error
            Throw New ApplicationException("clsDbARHistoryMirror.Insert: Error inserting record to table ""ARHistoryMirror"": " & ex.Message, ex)
        End Try
    End Sub

    ' Insert method using a shared connection
    Friend Shared Sub Insert(ByVal scConnection As SqlConnection, _
                             ByVal intID As Integer, _
                             ByVal intStoreID As Integer, _
                             ByVal intLocalARHistoryType As Integer, _
                             ByVal intRemoteStoreID As Integer, _
                             ByVal intRemoteARID As Integer, _
                             ByVal intRemotePaymentID As Integer, _
                             ByVal decPayment As Decimal, _
                             ByVal blnIsProcessed As Boolean)
        ' This overload neither opens nor closes the connection. The caller must pass one that is
        ' already open and still owns it after the call.
        Try
            ' insert record to database
            Const strSQL As String = _
                    "INSERT INTO [ARHistoryMirror] " & _
                    "([ID], [StoreID], [LocalARHistoryType], [RemoteStoreID], [RemoteARID], [RemotePaymentID], [Payment], [IsProcessed]) " & _
                    "VALUES " & _
                    "(@ID, @StoreID, @LocalARHistoryType, @RemoteStoreID, @RemoteARID, @RemotePaymentID, @Payment, @IsProcessed)"
            ' No transaction is attached to the command. ADO.NET refuses to execute it while the
            ' connection has a pending local transaction, so in that case the transaction overload
            ' below must be used instead.
            Using scinsert As SqlCommand = New SqlCommand(strSQL, scConnection)
                scinsert.CommandTimeout = 15
                scinsert.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scinsert.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                scinsert.Parameters.Add("@LocalARHistoryType", SqlDbType.Int).Value = intLocalARHistoryType
                scinsert.Parameters.Add("@RemoteStoreID", SqlDbType.Int).Value = intRemoteStoreID
                scinsert.Parameters.Add("@RemoteARID", SqlDbType.Int).Value = intRemoteARID
                scinsert.Parameters.Add("@RemotePaymentID", SqlDbType.Int).Value = intRemotePaymentID
                scinsert.Parameters.Add("@Payment", SqlDbType.Money).Value = decPayment
                scinsert.Parameters.Add("@IsProcessed", SqlDbType.Bit).Value = blnIsProcessed

                ' run the SQL
                scinsert.ExecuteNonQuery()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            ' error
            Throw New ApplicationException("clsDbARHistoryMirror.Insert: Error inserting record to table ""ARHistoryMirror"": " & ex.Message, ex)
        End Try
    End Sub

    ' Insert method using a shared connection and transaction
    Friend Shared Sub Insert(ByVal scConnection As SqlConnection, _
                             ByVal stTransaction As SqlTransaction, _
                             ByVal intID As Integer, _
                             ByVal intStoreID As Integer, _
                             ByVal intLocalARHistoryType As Integer, _
                             ByVal intRemoteStoreID As Integer, _
                             ByVal intRemoteARID As Integer, _
                             ByVal intRemotePaymentID As Integer, _
                             ByVal decPayment As Decimal, _
                             ByVal blnIsProcessed As Boolean)
        ' The statement is the same as in the other inserts, but the new row becomes part of the
        ' caller's transaction, so the caller's Commit or Rollback decides whether it is kept.
        Try
            ' insert record to database
            Const strSQL As String = _
                    "INSERT INTO [ARHistoryMirror] " & _
                    "([ID], [StoreID], [LocalARHistoryType], [RemoteStoreID], [RemoteARID], [RemotePaymentID], [Payment], [IsProcessed]) " & _
                    "VALUES " & _
                    "(@ID, @StoreID, @LocalARHistoryType, @RemoteStoreID, @RemoteARID, @RemotePaymentID, @Payment, @IsProcessed)"
            ' stTransaction must have been started on scConnection and not yet committed or rolled
            ' back; otherwise the command fails when it runs.
            Using scinsert As SqlCommand = New SqlCommand(strSQL, scConnection, stTransaction)
                scinsert.CommandTimeout = 15
                scinsert.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scinsert.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                scinsert.Parameters.Add("@LocalARHistoryType", SqlDbType.Int).Value = intLocalARHistoryType
                scinsert.Parameters.Add("@RemoteStoreID", SqlDbType.Int).Value = intRemoteStoreID
                scinsert.Parameters.Add("@RemoteARID", SqlDbType.Int).Value = intRemoteARID
                scinsert.Parameters.Add("@RemotePaymentID", SqlDbType.Int).Value = intRemotePaymentID
                scinsert.Parameters.Add("@Payment", SqlDbType.Money).Value = decPayment
                scinsert.Parameters.Add("@IsProcessed", SqlDbType.Bit).Value = blnIsProcessed

                ' run the SQL
                scinsert.ExecuteNonQuery()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            ' error
            Throw New ApplicationException("clsDbARHistoryMirror.Insert: Error inserting record to table ""ARHistoryMirror"": " & ex.Message, ex)
        End Try
    End Sub

#End Region

#Region " Update Methods "

    ' Update method 1
    Friend Shared Sub Update(ByVal intID As Integer, _
                             ByVal intStoreID As Integer, _
                             ByVal intLocalARHistoryType As Integer, _
                             ByVal intRemoteStoreID As Integer, _
                             ByVal intRemoteARID As Integer, _
                             ByVal intRemotePaymentID As Integer, _
                             ByVal decPayment As Decimal, _
                             ByVal blnIsProcessed As Boolean)
        ' Every writable column of the row whose ID equals intID is rewritten. Because [ID] is set
        ' to the same @ID it is matched on, the key itself never changes.
        Try
            ' update record in database
            Const strSQL As String = _
                "UPDATE [ARHistoryMirror] SET " & _
                "[ID] = @ID, " & _
                "[StoreID] = @StoreID, " & _
                "[LocalARHistoryType] = @LocalARHistoryType, " & _
                "[RemoteStoreID] = @RemoteStoreID, " & _
                "[RemoteARID] = @RemoteARID, " & _
                "[RemotePaymentID] = @RemotePaymentID, " & _
                "[Payment] = @Payment, " & _
                "[IsProcessed] = @IsProcessed " & _
                "WHERE [ID] = @ID"
            ' A fresh connection is opened per call, as in the self-contained Insert.
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                ' The row count returned by ExecuteNonQuery is not examined, so an ID that matches
                ' no row completes silently and no error is raised.
                Using scupdate As New SqlCommand(strSQL, scConnection)
                    scupdate.CommandTimeout = 15
                    ' The one @ID parameter feeds both the SET list and the WHERE clause.
                    scupdate.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    scupdate.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    scupdate.Parameters.Add("@LocalARHistoryType", SqlDbType.Int).Value = intLocalARHistoryType
                    scupdate.Parameters.Add("@RemoteStoreID", SqlDbType.Int).Value = intRemoteStoreID
                    scupdate.Parameters.Add("@RemoteARID", SqlDbType.Int).Value = intRemoteARID
                    scupdate.Parameters.Add("@RemotePaymentID", SqlDbType.Int).Value = intRemotePaymentID
                    scupdate.Parameters.Add("@Payment", SqlDbType.Money).Value = decPayment
                    scupdate.Parameters.Add("@IsProcessed", SqlDbType.Bit).Value = blnIsProcessed

                    ' run the SQL
                    scupdate.ExecuteNonQuery()
                End Using
                scConnection.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            ' error
            Throw New ApplicationException("clsDbARHistoryMirror.Update: Error updating record in table ""ARHistoryMirror"": " & ex.Message, ex)
        End Try
    End Sub

    Friend Shared Sub Update(ByVal ParamArray aspParams As SqlParameter())
        ' track SET clauses
        Dim lstSets As New List(Of String)

        ' The naming check below throws inside this Try, so its ApplicationException is caught by
        ' the general handler and reaches the caller wrapped a second time with the method prefix.
        Try
            ' check for correct parameter naming
            For Each p As SqlParameter In aspParams
                ' check proper naming
                If Not p.ParameterName.StartsWith("@") Then
                    ' The check runs before any SQL is sent, so one badly named parameter fails
                    ' the whole call and nothing is written.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
                End If

                ' build the SET clause
                lstSets.Add("[" & p.ParameterName.TrimStart("@"c) & "] = " & p.ParameterName)
            Next

            ' build the SQL
            Dim strSql As String = "UPDATE [ARHistoryMirror] SET " & String.Join(", ", lstSets.ToArray) & If(lstSets.Contains("[ID] = @ID"), " WHERE [ID] = @ID", "")

            ' run SQL
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                ' The WHERE clause is added only when some parameter is named exactly @ID, which
                ' is an ordinal, case-sensitive string match against the built list. Without it
                ' the statement has no WHERE clause at all. With no parameters the SET list is
                ' empty, the server rejects the statement, and the error comes back wrapped.
                scConnection.Open()

                ' AddRange attaches the caller's own SqlParameter objects to this command. A
                ' SqlParameter can belong to only one parameter collection, so the same objects
                ' cannot be passed to another command while they stay attached here.
                Using scupdate As New SqlCommand(strSql, scConnection)
                    ' set command timeout
                    scupdate.CommandTimeout = 15

                    ' send params
                    scupdate.Parameters.AddRange(aspParams)

                    ' run the SQL
                    scupdate.ExecuteNonQuery()
                End Using

                scConnection.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            ' The original exception, including one raised by the naming check, is kept as
            ' InnerException.
            Throw New ApplicationException("clsDbARHistoryMirror.Update: Error updating record in table ""ARHistoryMirror"": " & ex.Message, ex)
        End Try
    End Sub

    ' Update method 1 using a shared connection
    Friend Shared Sub Update(ByVal scConnection As SqlConnection, _
                             ByVal intID As Integer, _
                             ByVal intStoreID As Integer, _
                             ByVal intLocalARHistoryType As Integer, _
                             ByVal intRemoteStoreID As Integer, _
                             ByVal intRemoteARID As Integer, _
                             ByVal intRemotePaymentID As Integer, _
                             ByVal decPayment As Decimal, _
                             ByVal blnIsProcessed As Boolean)
        ' This is the same all-column rewrite as Update method 1, but it runs on the caller's
        ' already-open connection and leaves that connection open.
        Try
            ' update record in database
            Const strSQL As String = _
                "UPDATE [ARHistoryMirror] SET " & _
                "[ID] = @ID, " & _
                "[StoreID] = @StoreID, " & _
                "[LocalARHistoryType] = @LocalARHistoryType, " & _
                "[RemoteStoreID] = @RemoteStoreID, " & _
                "[RemoteARID] = @RemoteARID, " & _
                "[RemotePaymentID] = @RemotePaymentID, " & _
                "[Payment] = @Payment, " & _
                "[IsProcessed] = @IsProcessed " & _
                "WHERE [ID] = @ID"
            ' No transaction is attached, so this overload cannot run on a connection that has a
            ' pending local transaction.
            Using scupdate As New SqlCommand(strSQL, scConnection)
                scupdate.CommandTimeout = 15
                scupdate.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scupdate.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                scupdate.Parameters.Add("@LocalARHistoryType", SqlDbType.Int).Value = intLocalARHistoryType
                scupdate.Parameters.Add("@RemoteStoreID", SqlDbType.Int).Value = intRemoteStoreID
                scupdate.Parameters.Add("@RemoteARID", SqlDbType.Int).Value = intRemoteARID
                scupdate.Parameters.Add("@RemotePaymentID", SqlDbType.Int).Value = intRemotePaymentID
                scupdate.Parameters.Add("@Payment", SqlDbType.Money).Value = decPayment
                scupdate.Parameters.Add("@IsProcessed", SqlDbType.Bit).Value = blnIsProcessed

                ' run the SQL
                scupdate.ExecuteNonQuery()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            ' error
            Throw New ApplicationException("clsDbARHistoryMirror.Update: Error updating record in table ""ARHistoryMirror"": " & ex.Message, ex)
        End Try
    End Sub

    Friend Shared Sub Update(ByVal scConnection As SqlConnection, _
                             ByVal ParamArray aspParams As SqlParameter())
        ' track SET clauses
        Dim lstSets As New List(Of String)

        Try
            ' check for correct parameter naming
            For Each p As SqlParameter In aspParams
                ' check proper naming
                If Not p.ParameterName.StartsWith("@") Then
                    ' The throw happens before the command exists, so nothing is sent on the
                    ' shared connection.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
                End If

                ' build the SET clause
                lstSets.Add("[" & p.ParameterName.TrimStart("@"c) & "] = " & p.ParameterName)
            Next

            ' build the SQL
            Dim strSql As String = "UPDATE [ARHistoryMirror] SET " & String.Join(", ", lstSets.ToArray) & If(lstSets.Contains("[ID] = @ID"), " WHERE [ID] = @ID", "")

            ' run SQL
            Using scupdate As New SqlCommand(strSql, scConnection)
                ' set command timeout
                scupdate.CommandTimeout = 15

                ' send params
                scupdate.Parameters.AddRange(aspParams)

                ' run the SQL
                scupdate.ExecuteNonQuery()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbARHistoryMirror.Update: Error updating record in table ""ARHistoryMirror"": " & ex.Message, ex)
        End Try
    End Sub

    ' Update method 1 using a shared connection and transaction
    Friend Shared Sub Update(ByVal scConnection As SqlConnection, _
                             ByVal stTransaction As SqlTransaction, _
                             ByVal intID As Integer, _
                             ByVal intStoreID As Integer, _
                             ByVal intLocalARHistoryType As Integer, _
                             ByVal intRemoteStoreID As Integer, _
                             ByVal intRemoteARID As Integer, _
                             ByVal intRemotePaymentID As Integer, _
                             ByVal decPayment As Decimal, _
                             ByVal blnIsProcessed As Boolean)
        ' This all-column rewrite runs inside the caller's transaction, and the change lasts only
        ' if the caller commits.
        Try
            ' update record in database
            Const strSQL As String = _
                "UPDATE [ARHistoryMirror] SET " & _
                "[ID] = @ID, " & _
                "[StoreID] = @StoreID, " & _
                "[LocalARHistoryType] = @LocalARHistoryType, " & _
                "[RemoteStoreID] = @RemoteStoreID, " & _
                "[RemoteARID] = @RemoteARID, " & _
                "[RemotePaymentID] = @RemotePaymentID, " & _
                "[Payment] = @Payment, " & _
                "[IsProcessed] = @IsProcessed " & _
                "WHERE [ID] = @ID"
            ' The transaction must belong to scConnection and still be active, or execution fails
            ' and is reported wrapped.
            Using scupdate As New SqlCommand(strSQL, scConnection, stTransaction)
                scupdate.CommandTimeout = 15
                scupdate.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scupdate.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                scupdate.Parameters.Add("@LocalARHistoryType", SqlDbType.Int).Value = intLocalARHistoryType
                scupdate.Parameters.Add("@RemoteStoreID", SqlDbType.Int).Value = intRemoteStoreID
                scupdate.Parameters.Add("@RemoteARID", SqlDbType.Int).Value = intRemoteARID
                scupdate.Parameters.Add("@RemotePaymentID", SqlDbType.Int).Value = intRemotePaymentID
                scupdate.Parameters.Add("@Payment", SqlDbType.Money).Value = decPayment
                scupdate.Parameters.Add("@IsProcessed", SqlDbType.Bit).Value = blnIsProcessed

                ' run the SQL
                scupdate.ExecuteNonQuery()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            ' error
            Throw New ApplicationException("clsDbARHistoryMirror.Update: Error updating record in table ""ARHistoryMirror"": " & ex.Message, ex)
        End Try
    End Sub

    Friend Shared Sub Update(ByVal scConnection As SqlConnection, _
                             ByVal stTransaction As SqlTransaction, _
                             ByVal ParamArray aspParams As SqlParameter())
        ' track SET clauses
        Dim lstSets As New List(Of String)

        Try
            ' check for correct parameter naming
            For Each p As SqlParameter In aspParams
                ' check proper naming
                If Not p.ParameterName.StartsWith("@") Then
                    ' A failed name check sends nothing, so the transaction is left as it was, and
                    ' the caller decides whether to roll back or continue.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
                End If

                ' build the SET clause
                lstSets.Add("[" & p.ParameterName.TrimStart("@"c) & "] = " & p.ParameterName)
            Next

            ' build the SQL
            Dim strSql As String = "UPDATE [ARHistoryMirror] SET " & String.Join(", ", lstSets.ToArray) & If(lstSets.Contains("[ID] = @ID"), " WHERE [ID] = @ID", "")

            ' run SQL
            Using scupdate As New SqlCommand(strSql, scConnection, stTransaction)
                ' set command timeout
                scupdate.CommandTimeout = 15

                ' send params
                scupdate.Parameters.AddRange(aspParams)

                ' run the SQL
                scupdate.ExecuteNonQuery()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbARHistoryMirror.Update: Error updating record in table ""ARHistoryMirror"": " & ex.Message, ex)
        End Try
    End Sub

#End Region

#Region " GetDataRow Methods "

    ' GetDataRow Method 1 - Full Table Scan
    Friend Shared Function GetDataRow() As clsDrARHistoryMirror
        ' declare an item variable
        Dim myItem As clsDrARHistoryMirror = Nothing

        ' This lookup takes no filter. The SELECT has neither WHERE nor ORDER BY, so the whole
        ' table is read and the row returned is whichever one the server delivers first.
        Try
            ' read items from database
            Const strSQL As String = _
                "SELECT " & _
                "[ID], " & _
                "[StoreID], " & _
                "[LocalARHistoryType], " & _
                "[RemoteStoreID], " & _
                "[RemoteARID], " & _
                "[RemotePaymentID], " & _
                "[Payment], " & _
                "[IsProcessed], " & _
                "[DBTimeStamp] " & _
                "FROM [ARHistoryMirror]"
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using scselect As New SqlCommand(strSQL, scConnection)
                    scselect.CommandTimeout = 15
                    ' The adapter runs the SELECT itself. Because the connection is already open,
                    ' Fill uses it and leaves it open for the Close below.
                    Using sdaAdapter As New SqlDataAdapter(scselect)
                        ' The typed table decides which row class is created. The DirectCast below
                        ' succeeds only if clsDtARHistoryMirror produces clsDrARHistoryMirror
                        ' rows.
                        Using dtItems As New clsDtARHistoryMirror
                            ' Fill loads every row of the table into memory, even though only one
                            ' of them is returned.
                            sdaAdapter.Fill(dtItems)
                            ' An empty table leaves myItem as Nothing, so callers must test for
                            ' Nothing rather than expect an exception.
                            If dtItems.Rows.Count > 0 Then
                                myItem = DirectCast(dtItems.Rows(0), clsDrARHistoryMirror)
                            End If
                        End Using
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            ' error
            Throw New ApplicationException("clsDbARHistoryMirror.GetDataRow: Error retrieving data from table ""ARHistoryMirror"": " & ex.Message, ex)
        End Try

        ' exit function
        Return myItem
    End Function

    ' GetDataRow Method 2 - Specific lookup
    Friend Shared Function GetDataRow(ByVal ParamArray aspParams As SqlParameter()) As clsDrARHistoryMirror
        ' declare an item variable
        Dim myItem As clsDrARHistoryMirror = Nothing

        ' Each parameter becomes an equality test on the column of the same name, and the tests
        ' are joined with AND, e.g. @StoreID = 2 and @RemoteARID = 7 give "... WHERE [StoreID] =
        ' @StoreID AND [RemoteARID] = @RemoteARID".
        Try
            ' read items from database

            ' track where clauses
            Dim lstWhere As New List(Of String)

            ' start SQL
            Dim strSql As String = _
                "SELECT " & _
                "[ID], " & _
                "[StoreID], " & _
                "[LocalARHistoryType], " & _
                "[RemoteStoreID], " & _
                "[RemoteARID], " & _
                "[RemotePaymentID], " & _
                "[Payment], " & _
                "[IsProcessed], " & _
                "[DBTimeStamp] " & _
                "FROM [ARHistoryMirror]"

            ' verify and add WHERE clauses
            For Each p As SqlParameter In aspParams
                ' check proper naming
                If Not p.ParameterName.StartsWith("@") Then
                    ' This throw happens before any connection is opened, and the general Catch
                    ' below wraps it again.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
                End If

                ' build the WHERE clause
                lstWhere.Add("[" & p.ParameterName.Trim("@"c) & "] = " & p.ParameterName)
            Next
            ' With no parameters no WHERE clause is added, and the call acts like the unfiltered
            ' GetDataRow, returning whichever row comes first.
            If lstWhere.Count > 0 Then
                ' Trim removes '@' from both ends of each name, unlike the TrimStart used by
                ' Update. Join is the Visual Basic Strings.Join, which puts " AND " between the
                ' clauses.
                strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            ' run SQL
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                ' A parameter whose Value is DBNull.Value still produces "[col] = @p". Under the
                ' default ANSI null handling that test matches no rows, so NULL columns cannot be
                ' found this way.
                scConnection.Open()

                ' The caller's SqlParameter objects become attached to this command through
                ' AddRange, so the same objects cannot be reused in another command while they
                ' remain attached here.
                Using scSelect As New SqlCommand(strSql, scConnection)
                    ' set command timeout
                    scSelect.CommandTimeout = 15

                    ' send params
                    scSelect.Parameters.AddRange(aspParams)

                    ' build a data adapter
                    Using daAdapter As New SqlDataAdapter(scSelect)
                        ' make a table
                        Using dtItems As New clsDtARHistoryMirror
                            ' fill table
                            daAdapter.Fill(dtItems)
                            ' get item from table
                            If dtItems.Rows.Count > 0 Then
                                ' When several rows match, only the first is returned and the
                                ' others are discarded with the table.
                                myItem = DirectCast(dtItems.Rows(0), clsDrARHistoryMirror)
                            End If
                        End Using
                    End Using
                End Using

                scConnection.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            ' Errors from the naming check, the connection and the query all come back in this one
            ' wrapped form.
            Throw New ApplicationException("clsDbARHistoryMirror.GetDataRow: Error retrieving data from table ""ARHistoryMirror"": " & ex.Message, ex)
        End Try

        ' exit function
        Return myItem
    End Function

    ' GetDataRow Method 3 - Specific lookup with LIKE applied to string parameters
    Friend Shared Function GetDataRowLike(ByVal ParamArray aspParams As SqlParameter()) As clsDrARHistoryMirror
        ' declare an item variable
        Dim drItem As clsDrARHistoryMirror = Nothing

        ' This builds the same AND-joined filter as GetDataRow, but the test for each column
        ' depends on the runtime type of the parameter's Value: a String value gets LIKE, and
        ' anything else gets '='.
        Try
            ' read items from database

            ' track where clauses
            Dim lstWhere As New List(Of String)

            ' start SQL
            Dim strSql As String = _
                "SELECT " & _
                "[ID], " & _
                "[StoreID], " & _
                "[LocalARHistoryType], " & _
                "[RemoteStoreID], " & _
                "[RemoteARID], " & _
                "[RemotePaymentID], " & _
                "[Payment], " & _
                "[IsProcessed], " & _
                "[DBTimeStamp] " & _
                "FROM [ARHistoryMirror]"

            ' verify and add WHERE clauses
            For Each p As SqlParameter In aspParams
                ' check proper naming
                If Not p.ParameterName.StartsWith("@") Then
                    ' The name is checked before the type test, so a bad name fails even when the
                    ' value would have produced a valid clause.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
                End If

                ' add proper WHERE clause based on Parameter type
                If TypeOf p.Value Is String Then
                    ' use a LIKE for string parameters
                    lstWhere.Add("[" & p.ParameterName.Trim("@"c) & "] LIKE " & p.ParameterName)
                Else
                    ' use an equals for everything else
                    lstWhere.Add("[" & p.ParameterName.Trim("@"c) & "] = " & p.ParameterName)
                End If
            Next
            ' The type test looks at p.Value and not at SqlDbType. A parameter holding the string
            ' "12" therefore uses LIKE even if it is declared Int, while a Nothing or DBNull value
            ' always gets '='.
            If lstWhere.Count > 0 Then
                ' String values carry their own wildcards: '%' and '_' in the value act as
                ' patterns, so "5%" matches any value starting with 5, and a value with no
                ' wildcards behaves much like an equality test.
                strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            ' run SQL
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()

                ' The parameter objects are attached to this command under the same one-collection
                ' rule as in GetDataRow.
                Using scSelect As New SqlCommand(strSql, scConnection)
                    ' set command timeout
                    scSelect.CommandTimeout = 15

                    ' send params
                    scSelect.Parameters.AddRange(aspParams)

                    ' build a data adapter
                    Using daAdapter As New SqlDataAdapter(scSelect)
                        ' make a table
                        Using dtItems As New clsDtARHistoryMirror
                            ' fill table
                            daAdapter.Fill(dtItems)
                            ' get item from table
                            If dtItems.Rows.Count > 0 Then
                                ' Only the first match is kept. With wildcards many rows can
                                ' match, and there is no ORDER BY to choose among them.
                                drItem = DirectCast(dtItems.Rows(0), clsDrARHistoryMirror)
                            End If
                        End Using
                    End Using
                End Using

                scConnection.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbARHistoryMirror.GetDataRow: Error retrieving data from table ""ARHistoryMirror"": " & ex.Message, ex)
        End Try

        ' exit function
        Return drItem
    End Function

#End Region

End Class
