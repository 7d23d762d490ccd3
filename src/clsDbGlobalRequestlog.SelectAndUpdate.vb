' Reads and writes the GlobalRequestlog table for the partial class clsDbGlobalRequestlog, using
' parameterized ADO.NET commands with a 15-second timeout. Both Update overloads run on a
' connection and transaction the caller owns. Every read opens its own connection from
' Settings.RmsConnectionString, fills a clsDtGlobalRequestlog, and returns either that table or
' its first row. The parameter-array overloads turn each SqlParameter name into a column
' reference, so a parameter named "@StoreID" targets column [StoreID]. The Like variants use LIKE
' for string values, and the Sort variants append an ORDER BY that must first pass
' ValidateOrderBy. Failures other than ThreadAbortException are rethrown as ApplicationException
' with the table name and the original exception as inner exception.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbGlobalRequestlog
    ''' <summary>
    ''' Writes all eleven data columns from the arguments; DBtimeStamp is never in the SET list. The
    ''' connection must already be open and the transaction must belong to it. Nothing here commits,
    ''' so the change stays pending until the caller commits or rolls back.
    ''' </summary>
    Friend Shared Overloads Sub Update(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal decRequestID As Decimal, ByVal strRequestType As String, ByVal decVoucherOnlineID As Nullable(Of Decimal), ByVal decRegister As Nullable(Of Decimal), ByVal decStoreID As Nullable(Of Decimal), ByVal decAmount As Nullable(Of Decimal), ByVal decBalance As Nullable(Of Decimal), ByVal decErrorCode As Nullable(Of Decimal), ByVal decItemHQID As Nullable(Of Decimal), ByVal strSerialNumber As String, ByVal dtLastUpdated As Nullable(Of Date))
        Try
            Dim strSQLUpdate As String = "UPDATE [GlobalRequestlog] SET [RequestID] = @RequestID, [RequestType] = @RequestType, [VoucherOnlineID] = @VoucherOnlineID, [Register] = @Register, [StoreID] = @StoreID, [Amount] = @Amount, [Balance] = @Balance, [ErrorCode] = @ErrorCode, [ItemHQID] = @ItemHQID, [SerialNumber] = @SerialNumber, [LastUpdated] = @LastUpdated"
            Using cmdUpdate As New SqlCommand(strSQLUpdate, scConnection, stTransaction)
                ' The timeout is in seconds; when it expires a SqlException is raised, which the
                ' catch below wraps like any other failure.
                cmdUpdate.CommandTimeout = 15

                cmdUpdate.Parameters.Add("@RequestID", SqlDbType.Decimal).Value = decRequestID
                ' Each If sends DBNull.Value when the argument is Nothing or has no value. A
                ' parameter whose Value is Nothing counts as not supplied, so DBNull is what
                ' actually writes SQL NULL into the column.
                If strRequestType Is Nothing Then cmdUpdate.Parameters.Add("@RequestType", SqlDbType.Char).Value = DBNull.Value Else cmdUpdate.Parameters.Add("@RequestType", SqlDbType.Char).Value = strRequestType
                If Not decVoucherOnlineID.HasValue Then cmdUpdate.Parameters.Add("@VoucherOnlineID", SqlDbType.Decimal).Value = DBNull.Value Else cmdUpdate.Parameters.Add("@VoucherOnlineID", SqlDbType.Decimal).Value = decVoucherOnlineID
                If Not decRegister.HasValue Then cmdUpdate.Parameters.Add("@Register", SqlDbType.Decimal).Value = DBNull.Value Else cmdUpdate.Parameters.Add("@Register", SqlDbType.Decimal).Value = decRegister
                If Not decStoreID.HasValue Then cmdUpdate.Parameters.Add("@StoreID", SqlDbType.Decimal).Value = DBNull.Value Else cmdUpdate.Parameters.Add("@StoreID", SqlDbType.Decimal).Value = decStoreID
                ' Amount and Balance are sent as Money while the other numeric columns use
                ' Decimal, so a value outside the Money range fails here and is reported through
                ' the wrapping catch.
                If Not decAmount.HasValue Then cmdUpdate.Parameters.Add("@Amount", SqlDbType.Money).Value = DBNull.Value Else cmdUpdate.Parameters.Add("@Amount", SqlDbType.Money).Value = decAmount
                If Not decBalance.HasValue Then cmdUpdate.Parameters.Add("@Balance", SqlDbType.Money).Value = DBNull.Value Else cmdUpdate.Parameters.Add("@Balance", SqlDbType.Money).Value = decBalance
                If Not decErrorCode.HasValue Then cmdUpdate.Parameters.Add("@ErrorCode", SqlDbType.Decimal).Value = DBNull.Value Else cmdUpdate.Parameters.Add("@ErrorCode", SqlDbType.Decimal).Value = decErrorCode
                If Not decItemHQID.HasValue Then cmdUpdate.Parameters.Add("@ItemHQID", SqlDbType.Decimal).Value = DBNull.Value Else cmdUpdate.Parameters.Add("@ItemHQID", SqlDbType.Decimal).Value = decItemHQID
                If strSerialNumber Is Nothing Then cmdUpdate.Parameters.Add("@SerialNumber", SqlDbType.NVarChar).Value = DBNull.Value Else cmdUpdate.Parameters.Add("@SerialNumber", SqlDbType.NVarChar).Value = strSerialNumber
                If Not dtLastUpdated.HasValue Then cmdUpdate.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = DBNull.Value Else cmdUpdate.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated

                ' The affected-row count is discarded, so an update that touches zero rows returns
                ' normally without any signal to the caller.
                cmdUpdate.ExecuteNonQuery()
            End Using
        Catch exc As System.Threading.ThreadAbortException
            ' Do Nothing - Application Exiting
            Throw
        Catch ex As Exception
            ' The original exception is kept as InnerException. ThreadAbortException is caught by
            ' the clause above and rethrown as is, so it never gets wrapped.
            Throw New ApplicationException("clsDbGlobalRequestlog.Update: Error updating record in table ""GlobalRequestlog"": " & ex.Message, ex)
        End Try
    End Sub
    Friend Shared Overloads Sub Update(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams As SqlClient.SqlParameter())
        Dim lstParams As New List(Of String)
        Try
            For Each p As SqlClient.SqlParameter In aspParams
                ' This check runs before any SQL is built or sent. The ApplicationException thrown
                ' here is itself caught by the Catch below, so callers see it nested inside a
                ' second ApplicationException.
                If Not p.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
                End If
                ' TrimStart removes only leading @ characters, and the remaining name text goes
                ' into the SQL verbatim as a bracketed column name. It must therefore match a real
                ' column.
                lstParams.Add("[" & p.ParameterName.TrimStart("@"c) & "] = " & p.ParameterName)
            Next

            Dim ssqlUpdate As String = "UPDATE [GlobalRequestlog] SET " & String.Join(", ", lstParams.ToArray()) & ""
            Using cmdUpdate As New SqlClient.SqlCommand(ssqlUpdate, scConnection, stTransaction)
                cmdUpdate.CommandTimeout = 15
                ' A SqlParameter can belong to only one parameter collection at a time, so the
                ' caller's objects become attached to this command; pass fresh instances on each
                ' call.
                cmdUpdate.Parameters.AddRange(aspParams)
                cmdUpdate.ExecuteNonQuery()
            End Using
        Catch exc As System.Threading.ThreadAbortException
            ' Do Nothing - Application Exiting
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbGlobalRequestlog.Update: Error updating record in table ""GlobalRequestlog"": " & ex.Message, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Runs the unfiltered select and returns the first row the server hands back, or Nothing when
    ''' the table is empty.
    ''' </summary>
    Friend Shared Function GetDataRow() As clsDrGlobalRequestlog
        Dim drData As clsDrGlobalRequestlog = Nothing
        Try
            Dim sSQL As String = "SELECT [RequestID], [RequestType], [VoucherOnlineID], [Register], [StoreID], [Amount], [Balance], [ErrorCode], [ItemHQID], [SerialNumber], [LastUpdated], [DBtimeStamp] FROM [GlobalRequestlog]"

            ' Each read gets its own connection and does not take part in any caller transaction,
            ' so it cannot see that transaction's uncommitted changes.
            Using cnSQLConnection As New SqlConnection(Settings.RmsConnectionString)

                cnSQLConnection.Open()

                Using cmdSelect As New SqlCommand(sSQL, cnSQLConnection)
                    cmdSelect.CommandTimeout = 15

                    Using adpAdapter As New SqlDataAdapter(cmdSelect)
                        Using dtData As New clsDtGlobalRequestlog
                            adpAdapter.Fill(dtData)

                            ' Only the first row is kept; the table it came from is disposed when
                            ' this block ends, but the row object is still returned.
                            If dtData.Rows.Count > 0 Then drData = dtData.Rows(0)
                        End Using
                    End Using

                End Using

                ' The explicit Close covers the normal path; the enclosing Using also releases the
                ' connection when an exception leaves early.
                cnSQLConnection.Close()

            End Using
        Catch exc As System.Threading.ThreadAbortException
            ' Do Nothing - Application Exiting
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbGlobalRequestlog.GetDataRow: Error retrieving data from table ""GlobalRequestlog"": " & ex.Message, ex)
        End Try
        ' Reached only when no exception escaped, so drData is either the first row or Nothing.
        Return drData
    End Function
    Friend Shared Function GetDataRow(ByVal ParamArray aspParams As SqlClient.SqlParameter()) As clsDrGlobalRequestlog
        Dim drData As clsDrGlobalRequestlog = Nothing
        Try
            Dim lstParams As New List(Of String)
            For Each p As SqlClient.SqlParameter In aspParams
                If Not p.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
                End If
                ' Trim strips @ from both ends of the name, unlike the TrimStart used in the
                ' Update overload; the leading @ has already been verified above.
                lstParams.Add("[" & p.ParameterName.Trim("@"c) & "] = " & p.ParameterName)
            Next

            Dim sSQL As String = "SELECT [RequestID], [RequestType], [VoucherOnlineID], [Register], [StoreID], [Amount], [Balance], [ErrorCode], [ItemHQID], [SerialNumber], [LastUpdated], [DBtimeStamp] FROM [GlobalRequestlog]"
            If lstParams.Count > 0 Then sSQL += " WHERE " & Join(lstParams.ToArray(), " AND ")

            Using cnSQLConnection As New SqlConnection(Settings.RmsConnectionString)

                cnSQLConnection.Open()

                Using cmdSelect As New SqlCommand(sSQL, cnSQLConnection)
                    cmdSelect.CommandTimeout = 15
                    ' The command takes ownership of the caller's parameter objects, so the same
                    ' SqlParameter instances cannot be reused in another command without first
                    ' being removed.
                    cmdSelect.Parameters.AddRange(aspParams)

                    Using adpAdapter As New SqlDataAdapter(cmdSelect)
                        Using dtData As New clsDtGlobalRequestlog
                            adpAdapter.Fill(dtData)

                            ' When several rows match, the query has no ORDER BY, so which one
                            ' comes first depends on the server.
                            If dtData.Rows.Count > 0 Then drData = dtData.Rows(0)
                        End Using
                    End Using

                End Using

                cnSQLConnection.Close()

            End Using
        Catch exc As System.Threading.ThreadAbortException
            ' Do Nothing - Application Exiting
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbGlobalRequestlog.GetDataRow: Error retrieving data from table ""GlobalRequestlog"": " & ex.Message, ex)
        End Try
        Return drData
    End Function

    Friend Shared Function GetDataRowLike(ByVal ParamArray aspParams As SqlClient.SqlParameter()) As clsDrGlobalRequestlog
        Dim drData As clsDrGlobalRequestlog = Nothing
        Try
            Dim lstParams As New List(Of String)
            For Each p As SqlClient.SqlParameter In aspParams
                If Not p.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
                End If
                ' The choice depends on the runtime type of Value, not on the declared SqlDbType.
                ' Numbers, dates and DBNull.Value all take the "=" branch.
                If TypeOf p.Value Is String Then
                    lstParams.Add("[" & p.ParameterName.Trim("@"c) & "] LIKE " & p.ParameterName)
                Else
                    lstParams.Add("[" & p.ParameterName.Trim("@"c) & "] = " & p.ParameterName)
                End If
            Next

            Dim sSQL As String = "SELECT [RequestID], [RequestType], [VoucherOnlineID], [Register], [StoreID], [Amount], [Balance], [ErrorCode], [ItemHQID], [SerialNumber], [LastUpdated], [DBtimeStamp] FROM [GlobalRequestlog]"
            If lstParams.Count > 0 Then sSQL += " WHERE " & Join(lstParams.ToArray(), " AND ")

            Using cnSQLConnection As New SqlConnection(Settings.RmsConnectionString)

                cnSQLConnection.Open()

                Using cmdSelect As New SqlCommand(sSQL, cnSQLConnection)
                    cmdSelect.CommandTimeout = 15
                    cmdSelect.Parameters.AddRange(aspParams)

                    Using adpAdapter As New SqlDataAdapter(cmdSelect)
                        Using dtData As New clsDtGlobalRequestlog
                            adpAdapter.Fill(dtData)

                            If dtData.Rows.Count > 0 Then drData = dtData.Rows(0)
                        End Using
                    End Using

                End Using

                cnSQLConnection.Close()

            End Using
        Catch exc As System.Threading.ThreadAbortException
            ' Do Nothing - Application Exiting
            Throw
        Catch ex As Exception
            ' The message names GetDataRow, the same text the exact-match overloads use.
            Throw New ApplicationException("clsDbGlobalRequestlog.GetDataRow: Error retrieving data from table ""GlobalRequestlog"": " & ex.Message, ex)
        End Try
        Return drData
    End Function
    ''' <summary>
    ''' Returns every row of the table, unfiltered and in server order; an empty table yields an
    ''' empty clsDtGlobalRequestlog, not Nothing.
    ''' </summary>
    Friend Shared Function GetDataTable() As clsDtGlobalRequestlog
        Dim dtData As clsDtGlobalRequestlog
        Try
            Dim strSQLSelect As String = "SELECT [RequestID], [RequestType], [VoucherOnlineID], [Register], [StoreID], [Amount], [Balance], [ErrorCode], [ItemHQID], [SerialNumber], [LastUpdated], [DBtimeStamp] FROM [GlobalRequestlog]"

            Using cnSQLConnection As New SqlConnection(Settings.RmsConnectionString)

                cnSQLConnection.Open()

                Using cmdSelect As New SqlCommand(strSQLSelect, cnSQLConnection)
                    cmdSelect.CommandTimeout = 15

                    Using adpAdapter As New SqlDataAdapter(cmdSelect)
                        ' dtData is assigned only here, so if an earlier step throws, control goes
                        ' to the catch, which always rethrows, and the Return is never reached
                        ' unassigned.
                        dtData = New clsDtGlobalRequestlog
                        adpAdapter.Fill(dtData)
                    End Using
                End Using

                cnSQLConnection.Close()

            End Using
        Catch exc As System.Threading.ThreadAbortException
            ' Do Nothing - Application Exiting
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbGlobalRequestlog.GetDataTable: Error retrieving data from table ""GlobalRequestlog"": " & ex.Message, ex)
        End Try
        Return dtData
    End Function
    ''' <summary>
    ''' The sort text is checked by ValidateOrderBy and then concatenated into the SQL, so only
    ''' column names from its list and ASC/DESC can reach the query.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String) As clsDtGlobalRequestlog
        Dim dtData As clsDtGlobalRequestlog
        Try
            ' ValidateOrderBy runs inside the Try before any connection opens. An invalid or
            ' Nothing sort string therefore fails without touching the database and is reported
            ' wrapped.
            Dim strSQLSelect As String = "SELECT [RequestID], [RequestType], [VoucherOnlineID], [Register], [StoreID], [Amount], [Balance], [ErrorCode], [ItemHQID], [SerialNumber], [LastUpdated], [DBtimeStamp] FROM [GlobalRequestlog] ORDER BY " & ValidateOrderBy(strOrderBy)

            Using cnSQLConnection As New SqlConnection(Settings.RmsConnectionString)

                cnSQLConnection.Open()

                Using cmdSelect As New SqlCommand(strSQLSelect, cnSQLConnection)
                    cmdSelect.CommandTimeout = 15

                    Using adpAdapter As New SqlDataAdapter(cmdSelect)
                        dtData = New clsDtGlobalRequestlog
                        adpAdapter.Fill(dtData)
                    End Using
                End Using

                cnSQLConnection.Close()

            End Using
        Catch exc As System.Threading.ThreadAbortException
            ' Do Nothing - Application Exiting
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbGlobalRequestlog.GetDataTable: Error retrieving data from table ""GlobalRequestlog"": " & ex.Message, ex)
        End Try
        Return dtData
    End Function
    ''' <summary>
    ''' Same WHERE construction as the filtered GetDataRow, but all matching rows are returned; an
    ''' empty parameter list returns the whole table.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal ParamArray aspParams As SqlClient.SqlParameter()) As clsDtGlobalRequestlog
        Dim dtData As clsDtGlobalRequestlog
        Try
            Dim lstParams As New List(Of String)
            For Each p As SqlClient.SqlParameter In aspParams
                If Not p.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
                End If
                lstParams.Add("[" & p.ParameterName.Trim("@"c) & "] = " & p.ParameterName)
            Next

            Dim sSQL As String = "SELECT [RequestID], [RequestType], [VoucherOnlineID], [Register], [StoreID], [Amount], [Balance], [ErrorCode], [ItemHQID], [SerialNumber], [LastUpdated], [DBtimeStamp] FROM [GlobalRequestlog]"
            If lstParams.Count > 0 Then sSQL += " WHERE " & Join(lstParams.ToArray(), " AND ")

            Using cnSQLConnection As New SqlConnection(Settings.RmsConnectionString)

                cnSQLConnection.Open()

                Using cmdSelect As New SqlCommand(sSQL, cnSQLConnection)
                    cmdSelect.CommandTimeout = 15
                    cmdSelect.Parameters.AddRange(aspParams)

                    Using adpAdapter As New SqlDataAdapter(cmdSelect)
                        dtData = New clsDtGlobalRequestlog
                        adpAdapter.Fill(dtData)
                    End Using
                End Using

                cnSQLConnection.Close()

            End Using
        Catch exc As System.Threading.ThreadAbortException
            ' Do Nothing - Application Exiting
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbGlobalRequestlog.GetDataTable: Error retrieving data from table ""GlobalRequestlog"": " & ex.Message, ex)
        End Try
        Return dtData
    End Function

    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal ParamArray aspParams As SqlClient.SqlParameter()) As clsDtGlobalRequestlog
        Dim dtData As clsDtGlobalRequestlog
        Try
            Dim lstParams As New List(Of String)
            For Each p As SqlClient.SqlParameter In aspParams
                If Not p.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
                End If
                lstParams.Add("[" & p.ParameterName.Trim("@"c) & "] = " & p.ParameterName)
            Next

            Dim sSQL As String = "SELECT [RequestID], [RequestType], [VoucherOnlineID], [Register], [StoreID], [Amount], [Balance], [ErrorCode], [ItemHQID], [SerialNumber], [LastUpdated], [DBtimeStamp] FROM [GlobalRequestlog]"
            If lstParams.Count > 0 Then sSQL += " WHERE " & Join(lstParams.ToArray(), " AND ")
            ' ORDER BY must come after the optional WHERE, so it is appended last.
            sSQL += " ORDER BY " & ValidateOrderBy(strOrderBy)

            Using cnSQLConnection As New SqlConnection(Settings.RmsConnectionString)

                cnSQLConnection.Open()

                Using cmdSelect As New SqlCommand(sSQL, cnSQLConnection)
                    cmdSelect.CommandTimeout = 15
                    cmdSelect.Parameters.AddRange(aspParams)

                    Using adpAdapter As New SqlDataAdapter(cmdSelect)
                        dtData = New clsDtGlobalRequestlog
                        adpAdapter.Fill(dtData)
                    End Using
                End Using

                cnSQLConnection.Close()

            End Using
        Catch exc As System.Threading.ThreadAbortException
            ' Do Nothing - Application Exiting
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbGlobalRequestlog.GetDataTable: Error retrieving data from table ""GlobalRequestlog"": " & ex.Message, ex)
        End Try
        Return dtData
    End Function

    ''' <summary>
    ''' Returns every row matching the filters, using LIKE for string values and "=" for everything
    ''' else, the same way GetDataRowLike does.
    ''' </summary>
    Friend Shared Function GetDataTableLike(ByVal ParamArray aspParams As SqlClient.SqlParameter()) As clsDtGlobalRequestlog
        Dim dtData As clsDtGlobalRequestlog
        Try
            Dim lstParams As New List(Of String)
            For Each p As SqlClient.SqlParameter In aspParams
                If Not p.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
                End If
                If TypeOf p.Value Is String Then
                    lstParams.Add("[" & p.ParameterName.Trim("@"c) & "] LIKE " & p.ParameterName)
                Else
                    lstParams.Add("[" & p.ParameterName.Trim("@"c) & "] = " & p.ParameterName)
                End If
            Next

            Dim sSQL As String = "SELECT [RequestID], [RequestType], [VoucherOnlineID], [Register], [StoreID], [Amount], [Balance], [ErrorCode], [ItemHQID], [SerialNumber], [LastUpdated], [DBtimeStamp] FROM [GlobalRequestlog]"
            If lstParams.Count > 0 Then sSQL += " WHERE " & Join(lstParams.ToArray(), " AND ")

            Using cnSQLConnection As New SqlConnection(Settings.RmsConnectionString)

                cnSQLConnection.Open()

                Using cmdSelect As New SqlCommand(sSQL, cnSQLConnection)
                    cmdSelect.CommandTimeout = 15
                    cmdSelect.Parameters.AddRange(aspParams)

                    Using adpAdapter As New SqlDataAdapter(cmdSelect)
                        dtData = New clsDtGlobalRequestlog
                        adpAdapter.Fill(dtData)
                    End Using
                End Using

                cnSQLConnection.Close()

            End Using
        Catch exc As System.Threading.ThreadAbortException
            ' Do Nothing - Application Exiting
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbGlobalRequestlog.GetDataTable: Error retrieving data from table ""GlobalRequestlog"": " & ex.Message, ex)
        End Try
        Return dtData
    End Function

    ' Accepts only a comma-separated list of this table's columns, each optionally followed by ASC or DESC.
    Private Shared Function ValidateOrderBy(ByVal strOrderBy As String) As String
        ' This list mirrors the columns in the select lists above; a column added to those queries
        ' must also be added here before it can be sorted on.
        Dim astrColumns() As String = {"RequestID", "RequestType", "VoucherOnlineID", "Register", "StoreID", "Amount", "Balance", "ErrorCode", "ItemHQID", "SerialNumber", "LastUpdated", "DBtimeStamp"}
        ' Each comma-separated part is checked on its own. "Amount DESC, [StoreID]" splits into
        ' "Amount DESC", giving words Amount and DESC, which passes; " [StoreID]" gives the single
        ' word [StoreID], and with brackets trimmed that is StoreID, which passes.
        For Each strPart As String In strOrderBy.Split(","c)
            Dim astrWords() As String = strPart.Split(New Char() {" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
            ' A part fails when it is empty or has more than two words, when its first word, with
            ' brackets trimmed, is not a listed column ignoring case, or when a second word is not
            ' ASC or DESC. An empty string or a trailing comma gives an empty part and so throws.
            If astrWords.Length < 1 OrElse astrWords.Length > 2 OrElse Not astrColumns.Contains(astrWords(0).Trim("["c, "]"c), StringComparer.OrdinalIgnoreCase) OrElse (astrWords.Length = 2 AndAlso Not {"ASC", "DESC"}.Contains(astrWords(1).ToUpperInvariant())) Then
                Throw New ApplicationException("Invalid sort order: " & strOrderBy)
            End If
        Next
        ' The input comes back unchanged, brackets, case and spacing included, so the SQL receives
        ' exactly the text that was checked.
        Return strOrderBy
    End Function
End Class
