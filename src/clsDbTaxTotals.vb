' Reads and writes rows of the TaxTotals table through ADO.NET parameterized SQL, each row holding
' a date, store ID, batch number, tax ID and money total keyed by ID. Insert and Update each come
' in three kinds: one opens and closes its own connection from Settings.RmsConnectionString, one
' runs on a connection the caller has opened, and one also enlists in the caller's transaction so
' several writes can commit or roll back together. Update and GetDataRow also accept SqlParameter
' lists whose names become column names in the generated SQL. Failures other than a thread abort
' are rewrapped as an ApplicationException naming method and table, with the original kept as
' InnerException.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbTaxTotals

#Region " Insert Methods "

    ''' <summary>
    ''' Insert a row into the underlying database table.
    ''' </summary>
    ''' <returns>The value of the primary key of the inserted row.</returns>
    ''' <remarks>
    ''' Exceptions:
    '''   ApplicationException - any errors are rethrown as ApplicationExceptions
    ''' </remarks>
    Friend Shared Function Insert(ByVal dtDate As Date, _
     ByVal intStoreID As Integer, ByVal intBatchNumber As Integer, ByVal intTaxID As Integer, _
     ByVal decTotal As Decimal) As Integer

        ' The INSERT and the identity query run on the same open connection because @@Identity
        ' reports the identity value last generated in this connection's session; running the
        ' query on a new connection would not see the row just inserted.
        Try
            Dim strSQL As String = "INSERT INTO [TaxTotals] " & _
             "([Date], [StoreID], [BatchNumber], [TaxID], [Total]) " & _
             "VALUES (@Date, @StoreID, @BatchNumber, @TaxID, @Total)"
            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cm As New SqlCommand(strSQL, cn)
                    ' Each command waits at most 15 seconds instead of the ADO.NET default of 30,
                    ' and a timeout surfaces as an ApplicationException from the handler below.
                    cm.CommandTimeout = 15
                    ' A default, unset Date lies below the range of SQL datetime, so passing one
                    ' makes ExecuteNonQuery fail instead of storing a value.
                    cm.Parameters.Add("@Date", SqlDbType.DateTime).Value = dtDate
                    cm.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    cm.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
                    cm.Parameters.Add("@TaxID", SqlDbType.Int).Value = intTaxID
                    ' Money keeps four decimal places, so a total such as 19.99 round-trips
                    ' exactly while digits past the fourth are not kept.
                    cm.Parameters.Add("@Total", SqlDbType.Money).Value = decTotal
                    cm.ExecuteNonQuery()
                End Using
                Using cm As New SqlCommand("SELECT @@Identity", cn)
                    cm.CommandTimeout = 15
                    ' ExecuteScalar returns an Object that CType narrows to Integer; if no
                    ' identity value was generated in the session the result is DBNull, the cast
                    ' throws, and the caller gets an ApplicationException.
                    Insert = CType(cm.ExecuteScalar(), Integer)
                End Using
                ' This explicit close covers the normal path; on an exception the Using block's
                ' Dispose closes the connection instead.
                cn.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            ' Caught ahead of the general handler so a thread abort is rethrown as is rather than
            ' being wrapped and reported as a database error.
            Throw
        Catch ex As Exception
            ' The message prefix names class, method and table, and the original exception is kept
            ' as InnerException with its stack trace and any SQL error details.
            Throw New ApplicationException("clsDbTaxTotals.Insert: Error inserting record to table ""TaxTotals"": " & _
             ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Insert a row into the underlying database table.
    ''' </summary>
    ''' <remarks>
    ''' Exceptions:
    '''   ApplicationException - any errors are rethrown as ApplicationExceptions
    ''' </remarks>
    Friend Shared Sub Insert(ByVal intID As Integer, ByVal dtDate As Date, _
     ByVal intStoreID As Integer, ByVal intBatchNumber As Integer, ByVal intTaxID As Integer, _
     ByVal decTotal As Decimal)

        ' The caller supplies [ID], so no identity value is read back; reusing an ID that already
        ' exists violates the primary key and comes back as an ApplicationException.
        Try
            Dim strSQL As String = "INSERT INTO [TaxTotals] " & _
             "([ID], [Date], [StoreID], [BatchNumber], [TaxID], [Total]) " & _
             "VALUES (@ID, @Date, @StoreID, @BatchNumber, @TaxID, @Total)"
            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cm As New SqlCommand(strSQL, cn)
                    cm.CommandTimeout = 15
                    cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    cm.Parameters.Add("@Date", SqlDbType.DateTime).Value = dtDate
                    cm.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    cm.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
                    cm.Parameters.Add("@TaxID", SqlDbType.Int).Value = intTaxID
                    cm.Parameters.Add("@Total", SqlDbType.Money).Value = decTotal
                    cm.ExecuteNonQuery()
                End Using
                cn.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTaxTotals.Insert: Error inserting record to table ""TaxTotals"": " & _
             ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Insert a row into the underlying database table using the connection provided.
    ''' </summary>
    ''' <returns>The value of the primary key of the inserted row.</returns>
    ''' <remarks>
    ''' Exceptions:
    '''   ApplicationException - any errors are rethrown as ApplicationExceptions
    ''' </remarks>
    Friend Shared Function Insert(ByVal scConnection As SqlConnection, ByVal dtDate As Date, _
     ByVal intStoreID As Integer, ByVal intBatchNumber As Integer, ByVal intTaxID As Integer, _
     ByVal decTotal As Decimal) As Integer

        ' The caller owns scConnection: it must already be open, and this method never opens,
        ' closes or disposes it. Both commands use it so that @@Identity sees the INSERT just run.
        Try
            Dim strSQL As String = "INSERT INTO [TaxTotals] " & _
             "([Date], [StoreID], [BatchNumber], [TaxID], [Total]) " & _
             "VALUES (@Date, @StoreID, @BatchNumber, @TaxID, @Total)"
            ' No transaction is attached here; if the connection has a pending local transaction
            ' SqlCommand refuses to execute, so callers inside a transaction need the overload
            ' that takes stTransaction.
            Using cm As New SqlCommand(strSQL, scConnection)
                cm.CommandTimeout = 15
                cm.Parameters.Add("@Date", SqlDbType.DateTime).Value = dtDate
                cm.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                cm.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
                cm.Parameters.Add("@TaxID", SqlDbType.Int).Value = intTaxID
                cm.Parameters.Add("@Total", SqlDbType.Money).Value = decTotal
                cm.ExecuteNonQuery()
            End Using
            Using cm As New SqlCommand("SELECT @@Identity", scConnection)
                cm.CommandTimeout = 15
                Insert = CType(cm.ExecuteScalar(), Integer)
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTaxTotals.Insert: Error inserting record to table ""TaxTotals"": " & _
             ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Insert a row into the underlying database table using the connection provided.
    ''' </summary>
    ''' <remarks>
    ''' Exceptions:
    '''   ApplicationException - any errors are rethrown as ApplicationExceptions
    ''' </remarks>
    Friend Shared Sub Insert(ByVal scConnection As SqlConnection, ByVal intID As Integer, ByVal dtDate As Date, _
     ByVal intStoreID As Integer, ByVal intBatchNumber As Integer, ByVal intTaxID As Integer, _
     ByVal decTotal As Decimal)

        ' Same caller-owned, already-open connection rule as above, with the caller choosing the
        ' [ID] value and nothing read back.
        Try
            Dim strSQL As String = "INSERT INTO [TaxTotals] " & _
             "([ID], [Date], [StoreID], [BatchNumber], [TaxID], [Total]) " & _
             "VALUES (@ID, @Date, @StoreID, @BatchNumber, @TaxID, @Total)"
            Using cm As New SqlCommand(strSQL, scConnection)
                cm.CommandTimeout = 15
                cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cm.Parameters.Add("@Date", SqlDbType.DateTime).Value = dtDate
                cm.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                cm.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
                cm.Parameters.Add("@TaxID", SqlDbType.Int).Value = intTaxID
                cm.Parameters.Add("@Total", SqlDbType.Money).Value = decTotal
                cm.ExecuteNonQuery()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTaxTotals.Insert: Error inserting record to table ""TaxTotals"": " & _
             ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Insert a row into the underlying database table using the connection and transaction provided.
    ''' </summary>
    ''' <returns>The value of the primary key of the inserted row.</returns>
    ''' <remarks>
    ''' Exceptions:
    '''   ApplicationException - any errors are rethrown as ApplicationExceptions
    ''' </remarks>
    Friend Shared Function Insert(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, _
     ByVal dtDate As Date, _
     ByVal intStoreID As Integer, ByVal intBatchNumber As Integer, ByVal intTaxID As Integer, _
     ByVal decTotal As Decimal) As Integer

        ' Both commands are enlisted in stTransaction, which must belong to scConnection. The row
        ' becomes permanent only when the caller commits; a rollback discards it even though its
        ' ID has already been returned to the caller.
        Try
            Dim strSQL As String = "INSERT INTO [TaxTotals] " & _
             "([Date], [StoreID], [BatchNumber], [TaxID], [Total]) " & _
             "VALUES (@Date, @StoreID, @BatchNumber, @TaxID, @Total)"
            Using cm As New SqlCommand(strSQL, scConnection, stTransaction)
                cm.CommandTimeout = 15
                cm.Parameters.Add("@Date", SqlDbType.DateTime).Value = dtDate
                cm.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                cm.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
                cm.Parameters.Add("@TaxID", SqlDbType.Int).Value = intTaxID
                cm.Parameters.Add("@Total", SqlDbType.Money).Value = decTotal
                cm.ExecuteNonQuery()
            End Using
            ' The identity query must carry the transaction as well, since a command on a
            ' connection with an open transaction cannot run outside it.
            Using cm As New SqlCommand("SELECT @@Identity", scConnection, stTransaction)
                cm.CommandTimeout = 15
                Insert = CType(cm.ExecuteScalar(), Integer)
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTaxTotals.Insert: Error inserting record to table ""TaxTotals"": " & _
             ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Insert a row into the underlying database table using the connection and transaction provided.
    ''' </summary>
    ''' <remarks>
    ''' Exceptions:
    '''   ApplicationException - any errors are rethrown as ApplicationExceptions
    ''' </remarks>
    Friend Shared Sub Insert(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, _
     ByVal intID As Integer, ByVal dtDate As Date, _
     ByVal intStoreID As Integer, ByVal intBatchNumber As Integer, ByVal intTaxID As Integer, _
     ByVal decTotal As Decimal)

        ' The caller's ID is written inside the caller's transaction; commit and rollback stay
        ' with the caller, and this method never ends the transaction, not even when it throws.
        Try
            Dim strSQL As String = "INSERT INTO [TaxTotals] " & _
             "([ID], [Date], [StoreID], [BatchNumber], [TaxID], [Total]) " & _
             "VALUES (@ID, @Date, @StoreID, @BatchNumber, @TaxID, @Total)"
            Using cm As New SqlCommand(strSQL, scConnection, stTransaction)
                cm.CommandTimeout = 15
                cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cm.Parameters.Add("@Date", SqlDbType.DateTime).Value = dtDate
                cm.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                cm.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
                cm.Parameters.Add("@TaxID", SqlDbType.Int).Value = intTaxID
                cm.Parameters.Add("@Total", SqlDbType.Money).Value = decTotal
                cm.ExecuteNonQuery()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTaxTotals.Insert: Error inserting record to table ""TaxTotals"": " & _
             ex.Message, ex)
        End Try

    End Sub

#End Region ' Insert Methods

#Region " Update Methods "

    ''' <summary>
    ''' Updates a record in the TaxTotals table.
    ''' </summary>
    ''' <remarks>
    ''' Exceptions:
    '''   ApplicationException - any errors are rethrown as ApplicationExceptions
    ''' </remarks>
    Friend Shared Sub Update(ByVal intID As Integer, ByVal dtDate As Date, _
     ByVal intStoreID As Integer, ByVal intBatchNumber As Integer, ByVal intTaxID As Integer, _
     ByVal decTotal As Decimal)

        ' Overwrites all five data columns of the row whose [ID] equals intID. The affected-row
        ' count from ExecuteNonQuery is not checked, so an ID with no matching row changes nothing
        ' and raises no error.
        Try
            Dim strSQL As String = "UPDATE [TaxTotals] SET [Date] = @Date, [StoreID] = @StoreID, [BatchNumber] = @BatchNumber, [TaxID] = @TaxID, [Total] = @Total WHERE [ID] = @ID"
            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cm As New SqlCommand(strSQL, cn)
                    cm.CommandTimeout = 15
                    cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    cm.Parameters.Add("@Date", SqlDbType.DateTime).Value = dtDate
                    cm.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    cm.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
                    cm.Parameters.Add("@TaxID", SqlDbType.Int).Value = intTaxID
                    cm.Parameters.Add("@Total", SqlDbType.Money).Value = decTotal
                    cm.ExecuteNonQuery()
                End Using
                cn.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTaxTotals.Update: Error updating record in table ""TaxTotals"": " & _
             ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Updates a record in the TaxTotals table.
    ''' </summary>
    ''' <remarks>
    ''' Exceptions:
    '''   ApplicationException - any errors are rethrown as ApplicationExceptions
    ''' </remarks>
    Friend Shared Sub Update(ByVal intID As Integer, ByVal ParamArray aspParams As SqlParameter())

        ' The SET list is built from the parameter names: each name without its leading @ is the
        ' column and the parameter supplies the value. For example, @Total and @TaxID give UPDATE
        ' [TaxTotals] SET [Total] = @Total, [TaxID] = @TaxID WHERE [ID] = @ID.
        Dim lstFields As New List(Of String)
        Try
            For Each spParam As SqlParameter In aspParams
                ' A name without @ would not match a placeholder in the SQL, so it is rejected
                ' before anything is sent; the ApplicationException thrown here is caught by the
                ' handler below and wrapped a second time.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                     spParam.ParameterName)
                End If
                ' Column names come only from parameter names, so each name must match a TaxTotals
                ' column exactly or the server rejects the statement.
                lstFields.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
            Next

            ' With no parameters the SET list is empty and the statement is not valid SQL, so it
            ' fails at execution and comes back as an ApplicationException.
            Dim strSQL As String = "UPDATE [TaxTotals] SET " & _
             String.Join(", ", lstFields.ToArray()) & " WHERE [ID] = @ID"
            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cm As New SqlCommand(strSQL, cn)
                    cm.CommandTimeout = 15
                    cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    ' @ID is added before the caller's parameters; a caller parameter also named
                    ' @ID would declare the same variable twice and make the statement fail, so
                    ' the key cannot be changed through this overload.
                    cm.Parameters.AddRange(aspParams)
                    cm.ExecuteNonQuery()
                End Using
                cn.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTaxTotals.Update: Error updating record in table ""TaxTotals"": " & _
             ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Update a row in the underlying database table using the connection provided.
    ''' </summary>
    ''' <remarks>
    ''' Exceptions:
    '''   ApplicationException - any errors are rethrown as ApplicationExceptions
    ''' </remarks>
    Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal intID As Integer, _
     ByVal dtDate As Date, _
     ByVal intStoreID As Integer, ByVal intBatchNumber As Integer, ByVal intTaxID As Integer, _
     ByVal decTotal As Decimal)

        ' Same full-row overwrite as the self-connecting Update, but on the caller's already-open
        ' connection, which is left open afterwards.
        Try
            Dim strSQL As String = "UPDATE [TaxTotals] SET [Date] = @Date, [StoreID] = @StoreID, [BatchNumber] = @BatchNumber, [TaxID] = @TaxID, [Total] = @Total WHERE [ID] = @ID"
            Using cm As New SqlCommand(strSQL, scConnection)
                cm.CommandTimeout = 15
                cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cm.Parameters.Add("@Date", SqlDbType.DateTime).Value = dtDate
                cm.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                cm.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
                cm.Parameters.Add("@TaxID", SqlDbType.Int).Value = intTaxID
                cm.Parameters.Add("@Total", SqlDbType.Money).Value = decTotal
                cm.ExecuteNonQuery()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTaxTotals.Update: Error updating record in table ""TaxTotals"": " & _
             ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Update a row in the underlying database table using the connection provided.
    ''' </summary>
    ''' <remarks>
    ''' Exceptions:
    '''   ApplicationException - any errors are rethrown as ApplicationExceptions
    ''' </remarks>
    Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal intID As Integer, _
     ByVal ParamArray aspParams As SqlParameter())

        ' Same name-to-column SET building as the self-connecting overload; only where the
        ' connection comes from differs.
        Dim lstFields As New List(Of String)
        Try
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                     spParam.ParameterName)
                End If
                lstFields.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
            Next

            Dim strSQL As String = "UPDATE [TaxTotals] SET " & _
             String.Join(", ", lstFields.ToArray()) & " WHERE [ID] = @ID"
            ' An empty parameter list again yields an invalid SET clause, and the connection stays
            ' open for the caller whether or not execution succeeds.
            Using cm As New SqlCommand(strSQL, scConnection)
                cm.CommandTimeout = 15
                cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cm.Parameters.AddRange(aspParams)
                cm.ExecuteNonQuery()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTaxTotals.Update: Error updating record in table ""TaxTotals"": " & _
             ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Update a row in the underlying database table using the connection and transaction provided.
    ''' </summary>
    ''' <remarks>
    ''' Exceptions:
    '''   ApplicationException - any errors are rethrown as ApplicationExceptions
    ''' </remarks>
    Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, _
     ByVal intID As Integer, ByVal dtDate As Date, _
     ByVal intStoreID As Integer, ByVal intBatchNumber As Integer, ByVal intTaxID As Integer, _
     ByVal decTotal As Decimal)

        ' Runs inside stTransaction, so the overwrite is made permanent only when the caller
        ' commits, and a rollback restores the previous values.
        Try
            Dim strSQL As String = "UPDATE [TaxTotals] SET [Date] = @Date, [StoreID] = @StoreID, [BatchNumber] = @BatchNumber, [TaxID] = @TaxID, [Total] = @Total WHERE [ID] = @ID"
            Using cm As New SqlCommand(strSQL, scConnection, stTransaction)
                cm.CommandTimeout = 15
                cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cm.Parameters.Add("@Date", SqlDbType.DateTime).Value = dtDate
                cm.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                cm.Parameters.Add("@BatchNumber", SqlDbType.Int).Value = intBatchNumber
                cm.Parameters.Add("@TaxID", SqlDbType.Int).Value = intTaxID
                cm.Parameters.Add("@Total", SqlDbType.Money).Value = decTotal
                cm.ExecuteNonQuery()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTaxTotals.Update: Error updating record in table ""TaxTotals"": " & _
             ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Update a row in the underlying database table using the connection and transaction provided.
    ''' </summary>
    ''' <remarks>
    ''' Exceptions:
    '''   ApplicationException - any errors are rethrown as ApplicationExceptions
    ''' </remarks>
    Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, _
     ByVal intID As Integer, ByVal ParamArray aspParams As SqlParameter())

        ' Dynamic SET list as above, executed in the caller's transaction; a bad parameter name is
        ' rejected before any SQL is sent, so that failure leaves the transaction's work
        ' untouched.
        Dim lstFields As New List(Of String)
        Try
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                     spParam.ParameterName)
                End If
                lstFields.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
            Next

            Dim strSQL As String = "UPDATE [TaxTotals] SET " & _
             String.Join(", ", lstFields.ToArray()) & " WHERE [ID] = @ID"
            Using cm As New SqlCommand(strSQL, scConnection, stTransaction)
                cm.CommandTimeout = 15
                cm.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cm.Parameters.AddRange(aspParams)
                cm.ExecuteNonQuery()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTaxTotals.Update: Error updating record in table ""TaxTotals"": " & _
             ex.Message, ex)
        End Try

    End Sub

#End Region ' Update Methods

#Region " GetDataRow Methods "

    ''' <summary>
    ''' Returns the first row of the whole table, or Nothing when the table is empty. All rows are
    ''' loaded into memory even though only one is returned, and with no ORDER BY the server decides
    ''' which row comes first.
    ''' </summary>
    Friend Shared Function GetDataRow() As clsDbTaxTotals.clsDrTaxTotals

        ' Nothing stays the result whenever no rows are read, so callers must check for it before
        ' using the row.
        GetDataRow = Nothing

        Try
            Dim strSQL As String = "SELECT [ID], [Date], [StoreID], [BatchNumber], [TaxID], [Total], [DBTimeStamp] FROM [TaxTotals]"
            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cm As New SqlCommand(strSQL, cn)
                    cm.CommandTimeout = 15
                    Using da As New SqlDataAdapter(cm)
                        Using dt As New clsDbTaxTotals.clsDtTaxTotals
                            ' Fill reads every selected column, DBTimeStamp included, into the
                            ' clsDtTaxTotals table.
                            da.Fill(dt)
                            If (dt.Rows.Count > 0) Then
                                ' dt.Rows(0) is a DataRow narrowed to clsDrTaxTotals on return;
                                ' the row keeps its reference to dt, so it stays readable after
                                ' the Using block disposes the table.
                                GetDataRow = dt.Rows(0)
                            End If
                        End Using
                    End Using
                End Using
                cn.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTaxTotals.GetDataRow: Error retrieving data from table ""TaxTotals"": " & ex.Message, ex)
        End Try

    End Function

    Friend Shared Function GetDataRow(ByVal ParamArray aspParams As SqlParameter()) As clsDbTaxTotals.clsDrTaxTotals

        GetDataRow = Nothing

        Try
            Dim lstQuery As New List(Of String)

            Dim strSQL As String = "SELECT [ID], [Date], [StoreID], [BatchNumber], [TaxID], [Total], [DBTimeStamp] FROM [TaxTotals]"
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                     spParam.ParameterName)
                End If
                ' Trim removes @ from both ends of the name, where Update uses TrimStart; for
                ' ordinary names such as @TaxID both give TaxID.
                lstQuery.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            If (lstQuery.Count > 0) Then
                ' Join here is the Visual Basic string Join, which places AND between the
                ' conditions.
                strSQL &= " WHERE " & Join(lstQuery.ToArray(), " AND ")
            End If

            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cm As New SqlCommand(strSQL, cn)
                    cm.CommandTimeout = 15
                    ' Parameters are added after the WHERE text is built and match its
                    ' placeholders by name; a parameter whose value is DBNull finds no rows,
                    ' because a comparison with = NULL is not true under the default ANSI_NULLS
                    ' setting.
                    cm.Parameters.AddRange(aspParams)
                    Using da As New SqlDataAdapter(cm)
                        Using dt As New clsDbTaxTotals.clsDtTaxTotals
                            da.Fill(dt)
                            If (dt.Rows.Count > 0) Then
                                ' Only the first matching row is returned even when several match,
                                ' and which row comes first is left to the server.
                                GetDataRow = dt.Rows(0)
                            End If
                        End Using
                    End Using
                End Using
                cn.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTaxTotals.GetDataRow: Error retrieving data from table ""TaxTotals"": " & ex.Message, ex)
        End Try

    End Function

#End Region ' GetDataRow Methods

End Class
