' Reads and writes rows of the AccountReceivable table through ADO.NET, as one part of the partial
' class clsDbAccountReceivable. The two Update overloads run on a connection and transaction that
' the caller supplies. Every read opens its own connection from
' modDeclarations.Settings.RmsConnectionString and fills a new clsDtAccountReceivable through a
' SqlDataAdapter. The parameter-array overloads turn each SqlParameter name into a column
' condition, so "@StoreID" becomes "[StoreID] = @StoreID", and join several conditions with AND.
' Each method rethrows ThreadAbortException unchanged and wraps any other failure in an
' ApplicationException whose message names the method and table and whose inner exception is the
' original.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbAccountReceivable

    '''<summary>
    ''' Updates a record in the "AccountReceivable" Table.
    '''</summary>
    Friend Overloads Shared Sub Update(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer, ByVal intStoreID As Integer, ByVal intCustomerID As Integer, ByVal dtDate As DateTime, ByVal dtDueDate As DateTime, _
     ByVal decOriginalAmount As Decimal, ByVal intTransactionNumber As Integer, ByVal shtType As Short, ByVal decBalance As Decimal, ByVal strValneVikInvoiceNumber As String)

        ' Every column except ID and DBTimeStamp is overwritten, so a caller changing one field
        ' must pass the current values of all the others. The row is picked by ID alone.
        Const strSQL As String = "UPDATE [AccountReceivable] SET [StoreID] = @StoreID, [CustomerID] = @CustomerID, [Date] = @Date, [DueDate] = @DueDate, [OriginalAmount] = @OriginalAmount, [TransactionNumber] = @TransactionNumber, [Type] = @Type, [Balance] = @Balance, [ValneVikInvoiceNumber] = @ValneVikInvoiceNumber WHERE [ID] = @ID"

        Try
            ' The command joins the caller's transaction, so the connection must already be open,
            ' and the change commits or rolls back with whatever else that transaction holds.
            ' Neither the connection nor the transaction is closed or completed here.
            Using scCmd As New SqlCommand(strSQL, scConnection, stTransaction)
                ' Every command in this class uses the same 15 second timeout. A statement running
                ' longer fails, and the failure is wrapped by the handler below.
                scCmd.CommandTimeout = 15
                scCmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCmd.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                scCmd.Parameters.Add("@CustomerID", SqlDbType.Int).Value = intCustomerID
                scCmd.Parameters.Add("@Date", SqlDbType.DateTime).Value = dtDate
                scCmd.Parameters.Add("@DueDate", SqlDbType.DateTime).Value = dtDueDate
                ' Money columns take the Decimal directly. SQL Server money keeps four decimal
                ' places, so digits beyond the fourth do not survive the round trip.
                scCmd.Parameters.Add("@OriginalAmount", SqlDbType.Money).Value = decOriginalAmount
                scCmd.Parameters.Add("@TransactionNumber", SqlDbType.Int).Value = intTransactionNumber
                ' Type is sent as smallint, matching the Short argument, so its values stay within
                ' the Short range.
                scCmd.Parameters.Add("@Type", SqlDbType.SmallInt).Value = shtType
                scCmd.Parameters.Add("@Balance", SqlDbType.Money).Value = decBalance
                ' ADO.NET treats a parameter whose Value is Nothing as not supplied, so a Nothing
                ' invoice number is mapped to DBNull.Value to store NULL in the column.
                If strValneVikInvoiceNumber Is Nothing Then
                    scCmd.Parameters.Add("@ValneVikInvoiceNumber", SqlDbType.VarChar).Value = DBNull.Value
                Else
                    scCmd.Parameters.Add("@ValneVikInvoiceNumber", SqlDbType.VarChar).Value = strValneVikInvoiceNumber
                End If
                ' The affected-row count is discarded, so an ID that matches no row completes
                ' without error and changes nothing.
                scCmd.ExecuteNonQuery()
            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException
            ' ThreadAbortException is rethrown as it is, so that the general handler below does
            ' not wrap it.
            Throw
        Catch exAll As Exception
            ' Any other failure is wrapped with the method name and table put before its message,
            ' and the original stays available as InnerException. This includes a SqlException
            ' from the server.
            Throw New ApplicationException(String.Concat("clsDbAccountReceivable.Update: Error updating record in table ""AccountReceivable"": ", exAll.Message), exAll)
        End Try
    End Sub

    '''<summary>
    ''' Updates a record in the "AccountReceivable" Table.
    '''</summary>
    Friend Overloads Shared Sub Update(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Integer, ByVal ParamArray aspParams() As SqlParameter)

        ' Builds one "[Column] = @Column" item per parameter. For @Balance and @DueDate, the SET
        ' clause becomes "[Balance] = @Balance, [DueDate] = @DueDate".
        Dim asColumnValues As New List(Of String)

        Try
            For Each spParam As SqlParameter In aspParams
                ' Names must start with '@' because the same name serves as the placeholder in the
                ' statement text. A name such as "Balance" is rejected here before any SQL is
                ' built.
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' The column name is the parameter name without its leading '@'. Each parameter
                ' name must therefore match a column of AccountReceivable, or the server rejects
                ' the statement.
                asColumnValues.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)

            Next spParam

            ' Only the passed columns are set, and all other columns keep their values. With no
            ' parameters the SET list is empty, the server rejects the statement, and the error
            ' surfaces as the wrapped exception.
            Dim strSQL As String = "UPDATE [AccountReceivable] SET " & String.Join(", ", asColumnValues.ToArray()) & " WHERE [ID] = @ID"

            Using scCmd As New SqlCommand(strSQL, scConnection, stTransaction)
                scCmd.CommandTimeout = 15
                ' This method adds @ID itself, so callers pass only the columns they want to
                ' change.
                scCmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                ' AddRange attaches the caller's SqlParameter objects themselves to this command.
                ' A SqlParameter held by one collection cannot be added to another, so each call
                ' needs fresh parameter objects.
                scCmd.Parameters.AddRange(aspParams)
                scCmd.ExecuteNonQuery()
            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw
        Catch exAll As Exception
            Throw New ApplicationException(String.Concat("clsDbAccountReceivable.Update: Error updating record in table ""AccountReceivable"": ", exAll.Message), exAll)
        End Try
    End Sub

#Region "Get Data Row"

    '''<summary>
    ''' Executes the SELECT statement contained in strSQL.
    ''' Returns a single record.
    ''' If there are no records, returns null.
    '''</summary>
    Friend Shared Function GetDataRow() As clsDrAccountReceivable

        ' Stays Nothing when no row is read, and that is the value returned for an empty result.
        Dim drAccountReceivable As clsDrAccountReceivable = Nothing

        ' There is no WHERE or ORDER BY, so the whole table is read. The row returned is whichever
        ' the server sends first, and SQL does not guarantee that this is the same row between
        ' runs.
        Const strSQL As String = "SELECT [ID], [StoreID], [CustomerID], [Date], [DueDate], [OriginalAmount], [TransactionNumber], [Type], [Balance], [DBTimeStamp], [ValneVikInvoiceNumber] FROM [AccountReceivable]"

        Try
            Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                scConnection.Open()
                Using scCmd As New SqlCommand(strSQL, scConnection)
                    scCmd.CommandTimeout = 15
                    Using sdpAdapter As New SqlDataAdapter(scCmd)
                        Using dt As New clsDtAccountReceivable

                            ' Fill loads every selected row into memory, even though only the
                            ' first is kept.
                            sdpAdapter.Fill(dt)
                            If dt.Rows.Count > 0 Then
                                ' DirectCast relies on the typed table creating
                                ' clsDrAccountReceivable rows. If it did not, the
                                ' InvalidCastException would be wrapped like any other failure.
                                drAccountReceivable = DirectCast(dt.Rows(0), clsDrAccountReceivable)
                            End If

                        End Using
                    End Using
                End Using
                scConnection.Close()
            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw
        Catch exAll As Exception
            Throw New ApplicationException(String.Concat("clsDbAccountReceivable.GetDataRow: Error retrieving data from table ""AccountReceivable"": ", exAll.Message), exAll)
        End Try

        ' This line is reached only when no exception escaped, so the result is either a row or
        ' Nothing.
        Return drAccountReceivable
    End Function


    '''<summary>
    ''' Executes the SELECT statement contained in strSQL.
    ''' Returns a single record.
    ''' If there are no records, returns null.
    '''</summary>
    Friend Shared Function GetDataRow(ByVal ParamArray aspParams() As SqlParameter) As clsDrAccountReceivable

        Dim drAccountReceivable As clsDrAccountReceivable = Nothing

        Try
            ' Conditions are combined with AND, so a row is returned only when every passed column
            ' equals its value. For example, @StoreID = 3 and @CustomerID = 7 give "WHERE
            ' [StoreID] = @StoreID AND [CustomerID] = @CustomerID".
            Dim asColumnEqualsValue As New List(Of String)
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' Trim removes '@' from both ends of the name to get the column name used in the
                ' condition.
                asColumnEqualsValue.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next spParam

            Dim strSQL As String = "SELECT [ID], [StoreID], [CustomerID], [Date], [DueDate], [OriginalAmount], [TransactionNumber], [Type], [Balance], [DBTimeStamp], [ValneVikInvoiceNumber] FROM [AccountReceivable]"

            ' With no parameters, no WHERE clause is added. The call then acts like the
            ' parameterless GetDataRow and returns the first row of the whole table.
            If asColumnEqualsValue.Count > 0 Then
                strSQL &= " WHERE " & Join(asColumnEqualsValue.ToArray, " AND ")
            End If

            Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                scConnection.Open()
                Using scCmd As New SqlCommand(strSQL, scConnection)
                    scCmd.CommandTimeout = 15
                    ' As in Update, the caller's parameter objects become owned by this command's
                    ' collection. Each name placed in the WHERE text has its matching parameter
                    ' here, because both come from the same array.
                    scCmd.Parameters.AddRange(aspParams)
                    Using sdpAdapter As New SqlDataAdapter(scCmd)
                        Using dt As New clsDtAccountReceivable

                            sdpAdapter.Fill(dt)
                            If dt.Rows.Count > 0 Then
                                ' When several rows match, only the first is returned, and with no
                                ' ORDER BY which row comes first is unspecified.
                                drAccountReceivable = DirectCast(dt.Rows(0), clsDrAccountReceivable)
                            End If

                        End Using
                    End Using
                End Using
                scConnection.Close()
            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw
        Catch exAll As Exception
            Throw New ApplicationException(String.Concat("clsDbAccountReceivable.GetDataRow: Error retrieving data from table ""AccountReceivable"": ", exAll.Message), exAll)
        End Try

        Return drAccountReceivable
    End Function


    '''<summary>
    ''' Executes the SELECT statement contained in strSQL.
    ''' Returns a single record.
    ''' If there are no records, returns null.
    '''</summary>
    Friend Shared Function GetDataRowLike(ByVal ParamArray aspParams() As SqlParameter) As clsDrAccountReceivable

        Dim drAccountReceivable As clsDrAccountReceivable = Nothing

        Try
            Dim asColumnEqualsValue As New List(Of String)
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' String values are compared with LIKE and all other values with "=", so the
                ' caller supplies any wildcards. For example, "12%" for @ValneVikInvoiceNumber
                ' matches values beginning with 12, while a string without wildcards matches much
                ' like equality.
                If TypeOf spParam.Value Is String Then
                    asColumnEqualsValue.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    ' A DBNull.Value parameter is not a String, so it gets "=". Under the default
                    ' ANSI_NULLS setting, a comparison with NULL is never true, so such a
                    ' condition matches no row.
                    asColumnEqualsValue.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next spParam

            Dim strSQL As String = "SELECT [ID], [StoreID], [CustomerID], [Date], [DueDate], [OriginalAmount], [TransactionNumber], [Type], [Balance], [DBTimeStamp], [ValneVikInvoiceNumber] FROM [AccountReceivable]"

            If asColumnEqualsValue.Count > 0 Then
                strSQL &= " WHERE " & Join(asColumnEqualsValue.ToArray, " AND ")
            End If

            Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                scConnection.Open()
                Using scCmd As New SqlCommand(strSQL, scConnection)
                    scCmd.CommandTimeout = 15
                    scCmd.Parameters.AddRange(aspParams)
                    Using sdpAdapter As New SqlDataAdapter(scCmd)
                        Using dt As New clsDtAccountReceivable

                            sdpAdapter.Fill(dt)
                            If dt.Rows.Count > 0 Then
                                ' Only the first of possibly many matching rows is kept.
                                drAccountReceivable = DirectCast(dt.Rows(0), clsDrAccountReceivable)
                            End If

                        End Using
                    End Using
                End Using
                scConnection.Close()
            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw
        Catch exAll As Exception
            Throw New ApplicationException(String.Concat("clsDbAccountReceivable.GetDataRow: Error retrieving data from table ""AccountReceivable"": ", exAll.Message), exAll)
        End Try

        Return drAccountReceivable
    End Function


    '''<summary>
    ''' Executes the SELECT statement contained in strSQL.
    ''' Returns a single record.
    ''' If there are no records, returns null.
    '''</summary>
    Friend Shared Function GetDataRow(ByVal intID As Integer) As clsDrAccountReceivable

        Dim drAccountReceivable As clsDrAccountReceivable = Nothing

        ' Looks up one row by its ID.
        Const strSQL As String = "SELECT [ID], [StoreID], [CustomerID], [Date], [DueDate], [OriginalAmount], [TransactionNumber], [Type], [Balance], [DBTimeStamp], [ValneVikInvoiceNumber] FROM [AccountReceivable] WHERE [ID] = @ID"

        Try
            Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                scConnection.Open()
                Using scCmd As New SqlCommand(strSQL, scConnection)
                    scCmd.CommandTimeout = 15
                    ' AddWithValue infers the SQL type from the Integer argument, which gives int,
                    ' the same type Update declares for @ID.
                    scCmd.Parameters.AddWithValue("@ID", intID)
                    Using sdpAdapter As New SqlDataAdapter(scCmd)
                        Using dt As New clsDtAccountReceivable

                            sdpAdapter.Fill(dt)
                            If dt.Rows.Count > 0 Then
                                ' Nothing is returned when no row has this ID.
                                drAccountReceivable = DirectCast(dt.Rows(0), clsDrAccountReceivable)
                            End If

                        End Using
                    End Using
                End Using
                scConnection.Close()
            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw
        Catch exAll As Exception
            Throw New ApplicationException(String.Concat("clsDbAccountReceivable.GetDataRow: Error retrieving data from table ""AccountReceivable"": ", exAll.Message), exAll)
        End Try

        Return drAccountReceivable
    End Function
#End Region

#Region "Get Data Table"

    '''<summary>
    ''' Executes the SELECT statement contained in strSQL.
    ''' Returns a DataTable of matching records.
    '''</summary>
    Friend Shared Function GetDataTable() As clsDtAccountReceivable

        ' Assigned inside the Using block. Every path that reaches Return has assigned it, because
        ' any failure leaves by Throw.
        Dim dt As clsDtAccountReceivable

        ' Returns every row of the table. An empty table yields an empty clsDtAccountReceivable,
        ' not Nothing.
        Const strSQL As String = "SELECT [ID], [StoreID], [CustomerID], [Date], [DueDate], [OriginalAmount], [TransactionNumber], [Type], [Balance], [DBTimeStamp], [ValneVikInvoiceNumber] FROM [AccountReceivable]"

        Try
            Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                scConnection.Open()
                Using scCmd As New SqlCommand(strSQL, scConnection)
                    scCmd.CommandTimeout = 15
                    Using sdpAdapter As New SqlDataAdapter(scCmd)
                        ' The GetDataRow methods put their table in a Using block, but this one
                        ' does not, because the table is handed to the caller, who owns it from
                        ' here on.
                        dt = New clsDtAccountReceivable()

                        sdpAdapter.Fill(dt)

                    End Using
                End Using
                scConnection.Close()
            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw
        Catch exAll As Exception
            Throw New ApplicationException(String.Concat("clsDbAccountReceivable.GetDataTable: Error retrieving data from table ""AccountReceivable"": ", exAll.Message), exAll)
        End Try

        Return dt
    End Function


    '''<summary>
    ''' Executes the SELECT statement contained in strSQL.
    ''' Returns a DataTable of matching records.
    '''</summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String) As clsDtAccountReceivable

        Dim dt As clsDtAccountReceivable

        Try
            ' strOrderBy is appended as SQL text, not as a parameter, so it must be a valid ORDER
            ' BY list such as "[DueDate] DESC, [ID]". An empty string leaves a bare ORDER BY,
            ' which the server rejects.
            Dim strSQL As String = "SELECT [ID], [StoreID], [CustomerID], [Date], [DueDate], [OriginalAmount], [TransactionNumber], [Type], [Balance], [DBTimeStamp], [ValneVikInvoiceNumber] FROM [AccountReceivable] ORDER BY " & strOrderBy

            Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                scConnection.Open()
                Using scCmd As New SqlCommand(strSQL, scConnection)
                    scCmd.CommandTimeout = 15
                    Using sdpAdapter As New SqlDataAdapter(scCmd)
                        dt = New clsDtAccountReceivable()

                        sdpAdapter.Fill(dt)

                    End Using
                End Using
                scConnection.Close()
            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw
        Catch exAll As Exception
            Throw New ApplicationException(String.Concat("clsDbAccountReceivable.GetDataTable: Error retrieving data from table ""AccountReceivable"": ", exAll.Message), exAll)
        End Try

        Return dt
    End Function


    '''<summary>
    ''' Executes the SELECT statement contained in strSQL.
    ''' Returns a DataTable of matching records.
    '''</summary>
    Friend Shared Function GetDataTable(ByVal ParamArray aspParams() As SqlParameter) As clsDtAccountReceivable

        Dim dt As clsDtAccountReceivable

        Try
            Dim asColumnEqualsValue As New List(Of String)
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' Each parameter adds an equality condition, and all conditions must hold for a
                ' row to be returned.
                asColumnEqualsValue.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next spParam

            Dim strSQL As String = "SELECT [ID], [StoreID], [CustomerID], [Date], [DueDate], [OriginalAmount], [TransactionNumber], [Type], [Balance], [DBTimeStamp], [ValneVikInvoiceNumber] FROM [AccountReceivable]"

            If asColumnEqualsValue.Count > 0 Then
                ' With no parameters there is no WHERE clause, and every row is returned, as in
                ' the parameterless GetDataTable.
                strSQL += " WHERE " & Join(asColumnEqualsValue.ToArray, " AND ")
            End If

            Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                scConnection.Open()
                Using scCmd As New SqlCommand(strSQL, scConnection)
                    scCmd.CommandTimeout = 15
                    ' The parameter objects become owned by this command, so the same SqlParameter
                    ' instances cannot be passed to another call.
                    scCmd.Parameters.AddRange(aspParams)
                    Using sdpAdapter As New SqlDataAdapter(scCmd)
                        dt = New clsDtAccountReceivable()

                        sdpAdapter.Fill(dt)

                    End Using
                End Using
                scConnection.Close()
            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw
        Catch exAll As Exception
            Throw New ApplicationException(String.Concat("clsDbAccountReceivable.GetDataTable: Error retrieving data from table ""AccountReceivable"": ", exAll.Message), exAll)
        End Try

        Return dt
    End Function


    '''<summary>
    ''' Executes the SELECT statement contained in strSQL.
    ''' Returns a DataTable of matching records.
    '''</summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDtAccountReceivable

        Dim dt As clsDtAccountReceivable

        Try
            Dim asColumnEqualsValue As New List(Of String)
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                asColumnEqualsValue.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next spParam

            Dim strSQL As String = "SELECT [ID], [StoreID], [CustomerID], [Date], [DueDate], [OriginalAmount], [TransactionNumber], [Type], [Balance], [DBTimeStamp], [ValneVikInvoiceNumber] FROM [AccountReceivable]"

            If asColumnEqualsValue.Count > 0 Then
                ' The WHERE clause comes before the ORDER BY, as SQL requires. For example: "...
                ' WHERE [CustomerID] = @CustomerID ORDER BY [Date]".
                strSQL += " WHERE " & Join(asColumnEqualsValue.ToArray, " AND ")
            End If
            ' strOrderBy is appended as text, so the same rule applies as in the other
            ' GetDataTableSort: it must be a valid, non-empty ORDER BY list.
            strSQL += " ORDER BY " & strOrderBy

            Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                scConnection.Open()
                Using scCmd As New SqlCommand(strSQL, scConnection)
                    scCmd.CommandTimeout = 15
                    scCmd.Parameters.AddRange(aspParams)
                    Using sdpAdapter As New SqlDataAdapter(scCmd)
                        dt = New clsDtAccountReceivable()

                        sdpAdapter.Fill(dt)

                    End Using
                End Using
                scConnection.Close()
            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw
        Catch exAll As Exception
            Throw New ApplicationException(String.Concat("clsDbAccountReceivable.GetDataTable: Error retrieving data from table ""AccountReceivable"": ", exAll.Message), exAll)
        End Try

        Return dt
    End Function


    '''<summary>
    ''' Executes the SELECT statement contained in strSQL.
    ''' Returns a DataTable of matching records.
    '''</summary>
    Friend Shared Function GetDataTableLike(ByVal ParamArray aspParams() As SqlParameter) As clsDtAccountReceivable

        Dim dt As clsDtAccountReceivable

        Try
            Dim asColumnEqualsValue As New List(Of String)
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                If TypeOf spParam.Value Is String Then
                    ' String values use LIKE, so callers add "%" or "_" wildcards themselves. A
                    ' DBNull.Value parameter falls to the "=" branch below and matches no row.
                    asColumnEqualsValue.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    asColumnEqualsValue.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next spParam

            Dim strSQL As String = "SELECT [ID], [StoreID], [CustomerID], [Date], [DueDate], [OriginalAmount], [TransactionNumber], [Type], [Balance], [DBTimeStamp], [ValneVikInvoiceNumber] FROM [AccountReceivable]"

            If asColumnEqualsValue.Count > 0 Then
                ' Strings and other values may be mixed, for example "[ValneVikInvoiceNumber] LIKE
                ' @ValneVikInvoiceNumber AND [StoreID] = @StoreID". With no parameters every row is
                ' returned.
                strSQL += " WHERE " & Join(asColumnEqualsValue.ToArray, " AND ")
            End If

            Using scConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                scConnection.Open()
                Using scCmd As New SqlCommand(strSQL, scConnection)
                    scCmd.CommandTimeout = 15
                    scCmd.Parameters.AddRange(aspParams)
                    Using sdpAdapter As New SqlDataAdapter(scCmd)
                        dt = New clsDtAccountReceivable()

                        ' All matching rows are returned, in no guaranteed order, since no ORDER
                        ' BY is added.
                        sdpAdapter.Fill(dt)

                    End Using
                End Using
                scConnection.Close()
            End Using

        Catch exThreadAbort As System.Threading.ThreadAbortException
            Throw
        Catch exAll As Exception
            Throw New ApplicationException(String.Concat("clsDbAccountReceivable.GetDataTable: Error retrieving data from table ""AccountReceivable"": ", exAll.Message), exAll)
        End Try

        Return dt
    End Function
#End Region

End Class
