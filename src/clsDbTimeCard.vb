' Reads and writes rows of the TimeCard table in the database named by
' Settings.RmsConnectionString, passing every value as a SQL parameter. Insert and Update each
' come in three forms: one opens and closes its own connection, one runs on a connection the
' caller has already opened, and one also enlists the command in the caller's transaction. The
' ParamArray forms of Update, GetDataRow and GetDataRowLike build their column lists and WHERE
' clauses from the parameter names, so each name must be '@' followed by a column name. Reads fill
' a clsDtTimeCard and return it or its first row, and every method rethrows failures other than
' thread aborts as an ApplicationException that keeps the original as its inner exception.
Partial Friend NotInheritable Class clsDbTimeCard

#Region " Insert Method "

    ''' <summary>
    ''' Opens its own connection, inserts one row with every column except DBTimeStamp, and closes
    ''' the connection again; DBTimeStamp, which the SELECTs read back, is not written by this
    ''' statement.
    ''' </summary>
    Friend Overloads Shared Sub Insert(ByVal intStoreID As Integer, ByVal intID As Integer, ByVal intCashierID As Integer, ByVal intRegisterID As Integer, ByVal dtTimeIn As Date, ByVal dtTimeOut As Date, ByVal sngHours As Single, ByVal strCashierProfile As String)
        Try
            Dim strSQL As String = "INSERT INTO [TimeCard] ([StoreID], [ID], [CashierID], [RegisterID], [TimeIn], [TimeOut], [Hours], [CashierProfile]) VALUES (@StoreID, @ID, @CashierID, @RegisterID, @TimeIn, @TimeOut, @Hours, @CashierProfile)"
            Using cnDb As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cnDb.Open()
                Using cmDb As New SqlClient.SqlCommand(strSQL, cnDb)
                    ' Fifteen seconds instead of the 30-second SqlCommand default; a slower
                    ' statement times out and is reported through the ApplicationException below.
                    cmDb.CommandTimeout = 15
                    cmDb.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    cmDb.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    cmDb.Parameters.Add("@CashierID", SqlDbType.Int).Value = intCashierID
                    cmDb.Parameters.Add("@RegisterID", SqlDbType.Int).Value = intRegisterID
                    ' SQL Server's datetime type starts at 1 January 1753, so an unset Date (1
                    ' January 0001) makes the command fail when it executes.
                    cmDb.Parameters.Add("@TimeIn", SqlDbType.DateTime).Value = dtTimeIn
                    cmDb.Parameters.Add("@TimeOut", SqlDbType.DateTime).Value = dtTimeOut
                    ' SqlDbType.Real is the 4-byte floating type that matches a Single, so a value
                    ' such as 7.5 hours is sent without conversion.
                    cmDb.Parameters.Add("@Hours", SqlDbType.Real).Value = sngHours
                    ' No size is given, so the parameter takes its length from the string passed.
                    ' A Nothing profile leaves Value as Nothing rather than DBNull.Value, which
                    ' SqlClient reports as a parameter that was not supplied.
                    cmDb.Parameters.Add("@CashierProfile", SqlDbType.VarChar).Value = strCashierProfile
                    cmDb.ExecuteNonQuery()
                End Using
                ' The explicit Close covers the normal path; if anything above throws, leaving the
                ' Using block still closes and disposes the connection.
                cnDb.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            ' Thread aborts are rethrown unchanged so they are not wrapped in the
            ' ApplicationException below.
            Throw
        Catch ex As Exception
            ' Any other failure, such as a failed connection, a timeout or a server error, becomes
            ' one exception type for callers, with the original kept as InnerException so the
            ' server's message is not lost.
            Throw New ApplicationException("clsDbTimeCard.Insert: Error inserting record to table ""TimeCard"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same insert on a connection the caller owns: it must already be open, and it is left open.
    ''' If that connection has a pending local transaction, SqlClient refuses a command without one,
    ''' so the overload below must be used instead.
    ''' </summary>
    Friend Overloads Shared Sub Insert(ByVal scConnection As SqlClient.SqlConnection, ByVal intStoreID As Integer, ByVal intID As Integer, ByVal intCashierID As Integer, ByVal intRegisterID As Integer, ByVal dtTimeIn As Date, ByVal dtTimeOut As Date, ByVal sngHours As Single, ByVal strCashierProfile As String)
        Try
            Dim strSQL As String = "INSERT INTO [TimeCard] ([StoreID], [ID], [CashierID], [RegisterID], [TimeIn], [TimeOut], [Hours], [CashierProfile]) VALUES (@StoreID, @ID, @CashierID, @RegisterID, @TimeIn, @TimeOut, @Hours, @CashierProfile)"
            Using cmDb As New SqlClient.SqlCommand(strSQL, scConnection)
                cmDb.CommandTimeout = 15
                cmDb.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                cmDb.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cmDb.Parameters.Add("@CashierID", SqlDbType.Int).Value = intCashierID
                cmDb.Parameters.Add("@RegisterID", SqlDbType.Int).Value = intRegisterID
                cmDb.Parameters.Add("@TimeIn", SqlDbType.DateTime).Value = dtTimeIn
                cmDb.Parameters.Add("@TimeOut", SqlDbType.DateTime).Value = dtTimeOut
                cmDb.Parameters.Add("@Hours", SqlDbType.Real).Value = sngHours
                cmDb.Parameters.Add("@CashierProfile", SqlDbType.VarChar).Value = strCashierProfile
                cmDb.ExecuteNonQuery()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTimeCard.Insert: Error inserting record to table ""TimeCard"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs the insert inside the caller's transaction, which must belong to scConnection; the row
    ''' is only kept if the caller commits, and nothing is committed or rolled back here.
    ''' </summary>
    Friend Overloads Shared Sub Insert(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intStoreID As Integer, ByVal intID As Integer, ByVal intCashierID As Integer, ByVal intRegisterID As Integer, ByVal dtTimeIn As Date, ByVal dtTimeOut As Date, ByVal sngHours As Single, ByVal strCashierProfile As String)
        Try
            Dim strSQL As String = "INSERT INTO [TimeCard] ([StoreID], [ID], [CashierID], [RegisterID], [TimeIn], [TimeOut], [Hours], [CashierProfile]) VALUES (@StoreID, @ID, @CashierID, @RegisterID, @TimeIn, @TimeOut, @Hours, @CashierProfile)"
            Using cmDb As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                cmDb.CommandTimeout = 15
                cmDb.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                cmDb.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cmDb.Parameters.Add("@CashierID", SqlDbType.Int).Value = intCashierID
                cmDb.Parameters.Add("@RegisterID", SqlDbType.Int).Value = intRegisterID
                cmDb.Parameters.Add("@TimeIn", SqlDbType.DateTime).Value = dtTimeIn
                cmDb.Parameters.Add("@TimeOut", SqlDbType.DateTime).Value = dtTimeOut
                cmDb.Parameters.Add("@Hours", SqlDbType.Real).Value = sngHours
                cmDb.Parameters.Add("@CashierProfile", SqlDbType.VarChar).Value = strCashierProfile
                cmDb.ExecuteNonQuery()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTimeCard.Insert: Error inserting record to table ""TimeCard"": " & ex.Message, ex)
        End Try
    End Sub

#End Region

#Region " Update Methods "

    ''' <summary>
    ''' This overload sets every listed column from the arguments, including StoreID and ID, on its
    ''' own connection. Only the row with that StoreID and ID is changed.
    ''' </summary>
    Friend Overloads Shared Sub Update(ByVal intStoreID As Integer, ByVal intID As Integer, ByVal intCashierID As Integer, ByVal intRegisterID As Integer, ByVal dtTimeIn As Date, ByVal dtTimeOut As Date, ByVal sngHours As Single, ByVal strCashierProfile As String)
        Try
            ' StoreID and ID are written back with the same values they are matched on, so the key
            ' never changes. If no row has that StoreID and ID, ExecuteNonQuery changes nothing
            ' and no error is raised.
            Dim strSQL As String = "UPDATE [TimeCard] SET [StoreID] = @StoreID, [ID] = @ID, [CashierID] = @CashierID, [RegisterID] = @RegisterID, [TimeIn] = @TimeIn, [TimeOut] = @TimeOut, [Hours] = @Hours, [CashierProfile] = @CashierProfile WHERE [StoreID] = @StoreID AND [ID] = @ID"
            Using cnDb As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cnDb.Open()
                Using cmDb As New SqlClient.SqlCommand(strSQL, cnDb)
                    cmDb.CommandTimeout = 15
                    cmDb.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                    cmDb.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    cmDb.Parameters.Add("@CashierID", SqlDbType.Int).Value = intCashierID
                    cmDb.Parameters.Add("@RegisterID", SqlDbType.Int).Value = intRegisterID
                    cmDb.Parameters.Add("@TimeIn", SqlDbType.DateTime).Value = dtTimeIn
                    cmDb.Parameters.Add("@TimeOut", SqlDbType.DateTime).Value = dtTimeOut
                    cmDb.Parameters.Add("@Hours", SqlDbType.Real).Value = sngHours
                    cmDb.Parameters.Add("@CashierProfile", SqlDbType.VarChar).Value = strCashierProfile
                    cmDb.ExecuteNonQuery()
                End Using
                cnDb.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTimeCard.Update: Error updating record in table ""TimeCard"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Only the columns named by the parameters are set. "@StoreID" and "@ID", when given, also
    ''' pick the row to change. The connection is opened and closed here.
    ''' </summary>
    Friend Overloads Shared Sub Update(ByVal ParamArray aspParams() As SqlClient.SqlParameter)
        ' lstFields collects one "[Column] = @Column" assignment per parameter; lstKeys collects
        ' copies of the assignments for the key columns, which are reused as WHERE conditions.
        Dim lstFields As New List(Of String)
        Dim lstKeys As New List(Of String)
        Try
            For Each spParam In aspParams
                ' The name must start with '@' because the same text serves both as the SQL
                ' parameter marker and, with the '@' removed, as the column name.
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' For example "@Hours" becomes "[Hours] = @Hours".
                lstFields.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
                ' The comparison ignores case, so "@storeid" and "@ID" both count as keys. Key
                ' parameters also stay in the SET list, so the key column is rewritten with the
                ' value it is matched on.
                If spParam.ParameterName.ToUpperInvariant = "@STOREID" OrElse spParam.ParameterName.ToUpperInvariant = "@ID" Then lstKeys.Add(lstFields(lstFields.Count - 1))
            Next
            ' For @CashierID, @StoreID and @ID in that order the text becomes "UPDATE [TimeCard]
            ' SET [CashierID] = @CashierID, [StoreID] = @StoreID, [ID] = @ID WHERE [StoreID] =
            ' @StoreID AND [ID] = @ID". With no parameters the SET list is empty and the server
            ' rejects the statement.
            Dim strSQL As String = "UPDATE [TimeCard] SET " & String.Join(", ", lstFields.ToArray)
            ' Without a @StoreID or @ID parameter no WHERE clause is added and the assignments
            ' apply to every row of TimeCard; with only one of them, every row sharing that one
            ' value is changed.
            If lstKeys.Count > 0 Then strSQL &= " WHERE " & String.Join(" AND ", lstKeys.ToArray)
            Using cnDb As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cnDb.Open()
                Using cmDb As New SqlClient.SqlCommand(strSQL, cnDb)
                    cmDb.CommandTimeout = 15
                    ' The caller's SqlParameter objects are attached as they are. A parameter that
                    ' already belongs to another command's collection is rejected with an
                    ' ArgumentException, so the same objects cannot be passed to a second call.
                    cmDb.Parameters.AddRange(aspParams)
                    cmDb.ExecuteNonQuery()
                End Using
                cnDb.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTimeCard.Update: Error updating record in table ""TimeCard"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Full-row update on a connection the caller has opened; it is neither opened nor closed here,
    ''' and a closed connection makes ExecuteNonQuery throw, which surfaces as the
    ''' ApplicationException below.
    ''' </summary>
    Friend Overloads Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, ByVal intStoreID As Integer, ByVal intID As Integer, ByVal intCashierID As Integer, ByVal intRegisterID As Integer, ByVal dtTimeIn As Date, ByVal dtTimeOut As Date, ByVal sngHours As Single, ByVal strCashierProfile As String)
        Try
            Dim strSQL As String = "UPDATE [TimeCard] SET [StoreID] = @StoreID, [ID] = @ID, [CashierID] = @CashierID, [RegisterID] = @RegisterID, [TimeIn] = @TimeIn, [TimeOut] = @TimeOut, [Hours] = @Hours, [CashierProfile] = @CashierProfile WHERE [StoreID] = @StoreID AND [ID] = @ID"
            Using cmDb As New SqlClient.SqlCommand(strSQL, scConnection)
                cmDb.CommandTimeout = 15
                cmDb.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                cmDb.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cmDb.Parameters.Add("@CashierID", SqlDbType.Int).Value = intCashierID
                cmDb.Parameters.Add("@RegisterID", SqlDbType.Int).Value = intRegisterID
                cmDb.Parameters.Add("@TimeIn", SqlDbType.DateTime).Value = dtTimeIn
                cmDb.Parameters.Add("@TimeOut", SqlDbType.DateTime).Value = dtTimeOut
                cmDb.Parameters.Add("@Hours", SqlDbType.Real).Value = sngHours
                cmDb.Parameters.Add("@CashierProfile", SqlDbType.VarChar).Value = strCashierProfile
                cmDb.ExecuteNonQuery()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTimeCard.Update: Error updating record in table ""TimeCard"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the statement exactly as the own-connection ParamArray overload does, with the same
    ''' key and empty-list rules, then runs it on the caller's open connection.
    ''' </summary>
    Friend Overloads Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter)
        Dim lstFields As New List(Of String)
        Dim lstKeys As New List(Of String)
        Try
            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                lstFields.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
                If spParam.ParameterName.ToUpperInvariant = "@STOREID" OrElse spParam.ParameterName.ToUpperInvariant = "@ID" Then lstKeys.Add(lstFields(lstFields.Count - 1))
            Next
            Dim strSQL As String = "UPDATE [TimeCard] SET " & String.Join(", ", lstFields.ToArray)
            If lstKeys.Count > 0 Then strSQL &= " WHERE " & String.Join(" AND ", lstKeys.ToArray)
            Using cmDb As New SqlClient.SqlCommand(strSQL, scConnection)
                cmDb.CommandTimeout = 15
                ' Same ownership rule as above: these parameters cannot afterwards be added to any
                ' other command.
                cmDb.Parameters.AddRange(aspParams)
                cmDb.ExecuteNonQuery()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTimeCard.Update: Error updating record in table ""TimeCard"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Full-row update enlisted in the caller's transaction, which must belong to scConnection; a
    ''' failure is wrapped and rethrown, leaving the commit or rollback to the caller.
    ''' </summary>
    Friend Overloads Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intStoreID As Integer, ByVal intID As Integer, ByVal intCashierID As Integer, ByVal intRegisterID As Integer, ByVal dtTimeIn As Date, ByVal dtTimeOut As Date, ByVal sngHours As Single, ByVal strCashierProfile As String)
        Try
            Dim strSQL As String = "UPDATE [TimeCard] SET [StoreID] = @StoreID, [ID] = @ID, [CashierID] = @CashierID, [RegisterID] = @RegisterID, [TimeIn] = @TimeIn, [TimeOut] = @TimeOut, [Hours] = @Hours, [CashierProfile] = @CashierProfile WHERE [StoreID] = @StoreID AND [ID] = @ID"
            Using cmDb As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                cmDb.CommandTimeout = 15
                cmDb.Parameters.Add("@StoreID", SqlDbType.Int).Value = intStoreID
                cmDb.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                cmDb.Parameters.Add("@CashierID", SqlDbType.Int).Value = intCashierID
                cmDb.Parameters.Add("@RegisterID", SqlDbType.Int).Value = intRegisterID
                cmDb.Parameters.Add("@TimeIn", SqlDbType.DateTime).Value = dtTimeIn
                cmDb.Parameters.Add("@TimeOut", SqlDbType.DateTime).Value = dtTimeOut
                cmDb.Parameters.Add("@Hours", SqlDbType.Real).Value = sngHours
                cmDb.Parameters.Add("@CashierProfile", SqlDbType.VarChar).Value = strCashierProfile
                cmDb.ExecuteNonQuery()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTimeCard.Update: Error updating record in table ""TimeCard"": " & ex.Message, ex)
        End Try
    End Sub

    Friend Overloads Shared Sub Update(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter)
        Dim lstFields As New List(Of String)
        Dim lstKeys As New List(Of String)
        Try
            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                lstFields.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
                If spParam.ParameterName.ToUpperInvariant = "@STOREID" OrElse spParam.ParameterName.ToUpperInvariant = "@ID" Then lstKeys.Add(lstFields(lstFields.Count - 1))
            Next
            Dim strSQL As String = "UPDATE [TimeCard] SET " & String.Join(", ", lstFields.ToArray)
            If lstKeys.Count > 0 Then strSQL &= " WHERE " & String.Join(" AND ", lstKeys.ToArray)
            Using cmDb As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                cmDb.CommandTimeout = 15
                cmDb.Parameters.AddRange(aspParams)
                ' The count of affected rows is discarded, so a key that matches nothing looks the
                ' same to the caller as a successful update.
                cmDb.ExecuteNonQuery()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTimeCard.Update: Error updating record in table ""TimeCard"": " & ex.Message, ex)
        End Try
    End Sub

#End Region

#Region " GetDataRow Method "

    ''' <summary>
    ''' Reads the whole table and returns its first row, or Nothing when the table is empty. The
    ''' query has no ORDER BY, so which row comes first is not fixed by the SQL.
    ''' </summary>
    Friend Shared Function GetDataRow() As clsDrTimeCard
        Dim drData As clsDrTimeCard = Nothing
        Try
            Dim strSQL As String = "SELECT [StoreID], [ID], [CashierID], [RegisterID], [TimeIn], [TimeOut], [Hours], [DBTimeStamp], [CashierProfile] FROM [TimeCard]"
            Using cnDb As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cnDb.Open()
                Using cmDb As New SqlClient.SqlCommand(strSQL, cnDb)
                    cmDb.CommandTimeout = 15
                    Using daData As New SqlClient.SqlDataAdapter(cmDb)
                        Using dt As New clsDtTimeCard
                            ' Fill loads every row of the table even though at most one is
                            ' returned.
                            daData.Fill(dt)
                            ' Rows(0) is a DataRow converted to clsDrTimeCard; the conversion only
                            ' succeeds because clsDtTimeCard produces rows of that type.
                            If dt.Rows.Count > 0 Then drData = dt.Rows(0)
                        End Using
                    End Using
                End Using
                cnDb.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTimeCard.GetDataRow: Error retrieving data from table ""TimeCard"": " & ex.Message, ex)
        End Try
        ' Nothing means no row was found; errors never return Nothing because they leave through
        ' the Catch blocks.
        Return drData
    End Function

    ''' <summary>
    ''' Returns the first row whose columns equal all the given values, joined with AND; with no
    ''' parameters no WHERE clause is added and it behaves like the parameterless overload.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrTimeCard
        Dim drData As clsDrTimeCard = Nothing
        Try
            Dim lstFields As New List(Of String)
            Dim strSQL As String = "SELECT [StoreID], [ID], [CashierID], [RegisterID], [TimeIn], [TimeOut], [Hours], [DBTimeStamp], [CashierProfile] FROM [TimeCard]"
            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' Trim removes '@' from both ends of the name, unlike the TrimStart used in
                ' Update; "@CashierID" gives "[CashierID] = @CashierID".
                lstFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            ' For @StoreID and @CashierID the query ends "WHERE [StoreID] = @StoreID AND
            ' [CashierID] = @CashierID". A DBNull.Value compared with = matches no row under SQL
            ' Server's default null handling.
            If lstFields.Count > 0 Then strSQL &= " WHERE " & Join(lstFields.ToArray, " AND ")
            Using cnDb As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cnDb.Open()
                Using cmDb As New SqlClient.SqlCommand(strSQL, cnDb)
                    cmDb.CommandTimeout = 15
                    ' The parameters become owned by this command, so the same objects cannot be
                    ' reused in another query.
                    cmDb.Parameters.AddRange(aspParams)
                    Using daData As New SqlClient.SqlDataAdapter(cmDb)
                        Using dt As New clsDtTimeCard
                            daData.Fill(dt)
                            If dt.Rows.Count > 0 Then drData = dt.Rows(0)
                        End Using
                    End Using
                End Using
                cnDb.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTimeCard.GetDataRow: Error retrieving data from table ""TimeCard"": " & ex.Message, ex)
        End Try
        Return drData
    End Function

    ''' <summary>
    ''' Like the parameter overload of GetDataRow, but string values are matched with LIKE, so the
    ''' caller puts any % or _ wildcards inside the value itself.
    ''' </summary>
    Friend Shared Function GetDataRowLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrTimeCard
        Dim drData As clsDrTimeCard = Nothing
        Try
            Dim lstFields As New List(Of String)
            Dim strSQL As String = "SELECT [StoreID], [ID], [CashierID], [RegisterID], [TimeIn], [TimeOut], [Hours], [DBTimeStamp], [CashierProfile] FROM [TimeCard]"
            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' The test is on the runtime type of Value, not on SqlDbType. For example
                ' @CashierProfile with value "Man%" gives "[CashierProfile] LIKE @CashierProfile"
                ' and matches profiles beginning with Man; '%', '_' or '[' in a plain string also
                ' act as pattern characters.
                If TypeOf spParam.Value Is String Then
                    lstFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    ' Numbers, dates and DBNull.Value take this equality branch.
                    lstFields.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If lstFields.Count > 0 Then strSQL &= " WHERE " & Join(lstFields.ToArray, " AND ")
            Using cnDb As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cnDb.Open()
                Using cmDb As New SqlClient.SqlCommand(strSQL, cnDb)
                    cmDb.CommandTimeout = 15
                    cmDb.Parameters.AddRange(aspParams)
                    Using daData As New SqlClient.SqlDataAdapter(cmDb)
                        Using dt As New clsDtTimeCard
                            daData.Fill(dt)
                            If dt.Rows.Count > 0 Then drData = dt.Rows(0)
                        End Using
                    End Using
                End Using
                cnDb.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTimeCard.GetDataRow: Error retrieving data from table ""TimeCard"": " & ex.Message, ex)
        End Try
        Return drData
    End Function

#End Region

#Region " GetDataTable Method "

    ''' <summary>
    ''' Returns every row of TimeCard in a new clsDtTimeCard, which may have zero rows but is never
    ''' Nothing when the method returns normally. The table is not disposed here, so the caller owns
    ''' it.
    ''' </summary>
    Friend Shared Function GetDataTable() As clsDtTimeCard
        Dim dtData As clsDtTimeCard
        Try
            Dim strSQL As String = "SELECT [StoreID], [ID], [CashierID], [RegisterID], [TimeIn], [TimeOut], [Hours], [DBTimeStamp], [CashierProfile] FROM [TimeCard]"
            Using cnDb As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                cnDb.Open()
                Using cmDb As New SqlClient.SqlCommand(strSQL, cnDb)
                    cmDb.CommandTimeout = 15
                    Using daData As New SqlClient.SqlDataAdapter(cmDb)
                        ' Declared outside the Using blocks so the filled table outlives the
                        ' adapter, command and connection and can be returned.
                        dtData = New clsDtTimeCard
                        daData.Fill(dtData)
                    End Using
                End Using
                cnDb.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbTimeCard.GetDataTable: Error retrieving data from table ""TimeCard"": " & ex.Message, ex)
        End Try
        ' If Fill or anything before it threw, control left through a Catch, so dtData is always
        ' assigned by the time this line runs.
        Return dtData
    End Function

#End Region

End Class
