' Reads and updates rows of the QuoteTenderEntry table through ADO.NET SqlClient, returning
' results as the typed clsDtQuoteTenderEntry table or its clsDrQuoteTenderEntry row. Each filtered
' method turns every caller-supplied SqlParameter into a clause, taking the column name from the
' parameter name with its '@' stripped, so parameter names must match column names. The read
' methods open and close their own connection from Settings.RmsConnectionString. Update instead
' runs on a connection and transaction that the caller supplies and must already have open. Every
' method passes ThreadAbortException through untouched and wraps any other error in an
' ApplicationException that keeps the original as its inner exception.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbQuoteTenderEntry

#Region "Update row"

    ''' <summary>
    ''' Sets the columns named by the parameters on the row whose ID equals intID. It never opens,
    ''' commits or closes anything, so the caller owns the connection, its open state and the
    ''' transaction outcome. The affected-row count is discarded, so an ID that matches nothing
    ''' completes without error.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Int32, ByVal ParamArray aspParams() As SqlParameter)
        Dim arlSetClauses As New List(Of String)
        Try

            ' Create an array of SET clauses
            For Each spParam As SqlParameter In aspParams
                ' The name doubles as the column name, so the '@' check runs before any SQL is
                ' built; the ApplicationException thrown here is itself caught below and rewrapped
                ' with the Update prefix.
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' TrimStart drops only leading '@' characters, so a parameter named "@Amount"
                ' becomes the clause "[Amount] = @Amount".
                arlSetClauses.Add("[" & spParam.ParameterName.TrimStart(New Char() {"@"c}) & "] = " & spParam.ParameterName)
            Next

            ' Create SQL statement to update a row
            Dim strSQL As String
            ' Two parameters @Amount and @RoundingError give "UPDATE [QuoteTenderEntry] SET
            ' [Amount] = @Amount, [RoundingError] = @RoundingError WHERE [ID] = @ID". With no
            ' parameters nothing follows SET, so the server rejects the statement and the error
            ' comes back wrapped.
            strSQL = "UPDATE [QuoteTenderEntry] SET " & String.Join(", ", arlSetClauses.ToArray()) & " WHERE [ID] = @ID"

            ' Create database objects
            Using cmdUpdate As New SqlCommand(strSQL, scConnection, stTransaction)
                ' CommandTimeout is in seconds, and every command in this class uses the same 15.
                cmdUpdate.CommandTimeout = 15

                ' Add paramters
                cmdUpdate.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                ' Order does not matter here, because SqlClient binds these parameters by name
                ' rather than by position.
                cmdUpdate.Parameters.AddRange(aspParams)

                ' Update row
                cmdUpdate.ExecuteNonQuery()
            End Using

        Catch ex As Threading.ThreadAbortException
            ' Rethrowing as is keeps a thread abort from being wrapped, so it still surfaces as a
            ' ThreadAbortException.
            Throw
        Catch ex As Exception
            ' Any other failure, including the '@' check above and SQL errors, is rethrown with
            ' the method and table named and the original kept as InnerException.
            Throw New ApplicationException("clsDbQuoteTenderEntry.Update: Error updating record in table ""QuoteTenderEntry"": " & ex.Message, ex)
        End Try
    End Sub

#End Region

#Region "Get single row"

    ''' <summary>
    ''' Returns the first row of the unfiltered table, or Nothing when the table is empty; with no
    ''' ORDER BY the server chooses which row comes first.
    ''' </summary>
    Friend Shared Function GetDataRow() As clsDrQuoteTenderEntry
        GetDataRow = Nothing
        Try
            Dim strSQL As String
            strSQL = "SELECT [ID], [OrderID], [TenderID], [CreditCardExpiration], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [RoundingError], [AccountHolder], [DBTimeStamp] FROM [QuoteTenderEntry]"
            ' Each call opens its own connection, so these reads do not take part in any
            ' transaction a caller holds open for Update.
            Using cnConnection As New SqlConnection(Settings.RmsConnectionString)
                cnConnection.Open()
                Using cmdSelect As New SqlCommand(strSQL, cnConnection)
                    cmdSelect.CommandTimeout = 15
                    Using adData As New SqlDataAdapter(cmdSelect)
                        Using dtData As New clsDtQuoteTenderEntry
                            ' Fill loads every row the query returns, even though only the first
                            ' is kept.
                            adData.Fill(dtData)
                            If dtData.Rows.Count > 0 Then
                                ' Rows(0) is read only after the count check, so an empty result
                                ' leaves the Nothing assigned at the start.
                                GetDataRow = dtData.Rows(0)
                            End If
                        End Using
                    End Using
                End Using
                ' End Using would also close the connection. If an exception leaves the block,
                ' this explicit Close is skipped, but disposal still closes the connection.
                cnConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbQuoteTenderEntry.GetDataRow: Error retrieving data from table ""QuoteTenderEntry"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Matches rows where every given column equals its parameter value, joined with AND, and
    ''' returns the first of them or Nothing. Called with no parameters it adds no WHERE clause and
    ''' behaves like the parameterless overload.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal ParamArray aspParams() As SqlParameter) As clsDrQuoteTenderEntry
        GetDataRow = Nothing
        Try
            Dim arlWhereClauses As New List(Of String)

            ' Create an array of WHERE clauses
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' Trim removes '@' from both ends of the name, so "@OrderID" yields "[OrderID] =
                ' @OrderID".
                arlWhereClauses.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
            Next

            ' Create SQL statement to select a single row
            Dim strSQL As String
            strSQL = "SELECT [ID], [OrderID], [TenderID], [CreditCardExpiration], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [RoundingError], [AccountHolder], [DBTimeStamp] FROM [QuoteTenderEntry]"
            ' Parameters @OrderID and @TenderID give " WHERE [OrderID] = @OrderID AND [TenderID] =
            ' @TenderID". A parameter whose value is DBNull is still compared with '=', which
            ' matches no rows under the default ANSI null setting.
            If arlWhereClauses.Count > 0 Then strSQL &= " WHERE " & Join(arlWhereClauses.ToArray(), " AND ")

            ' Create database objects
            Using cnConnection As New SqlConnection(Settings.RmsConnectionString)
                cnConnection.Open()
                Using cmdSelect As New SqlCommand(strSQL, cnConnection)
                    cmdSelect.CommandTimeout = 15
                    ' The values are bound after the SQL text names them, so every clause has a
                    ' matching parameter on the command.
                    cmdSelect.Parameters.AddRange(aspParams)

                    Using adData As New SqlDataAdapter(cmdSelect)
                        Using dtData As New clsDtQuoteTenderEntry

                            ' Fill datatable
                            adData.Fill(dtData)
                            If dtData.Rows.Count > 0 Then
                                ' When several rows match, only the first one the server returns
                                ' is kept.
                                GetDataRow = dtData.Rows(0)
                            End If
                        End Using
                    End Using
                End Using
                cnConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbQuoteTenderEntry.GetDataRow: Error retrieving data from table ""QuoteTenderEntry"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Works like the filtered GetDataRow, except that string values are compared with LIKE, so the
    ''' caller can pass SQL wildcards.
    ''' </summary>
    Friend Shared Function GetDataRowLike(ByVal ParamArray aspParams() As SqlParameter) As clsDrQuoteTenderEntry
        GetDataRowLike = Nothing
        Try
            Dim arlWhereClauses As New List(Of String)

            ' Create an array of WHERE clauses
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' The test is on the value's runtime type. A value of "Smi%" for @AccountHolder
                ' gives "[AccountHolder] LIKE @AccountHolder", while a number such as 5 for
                ' @OrderID stays "[OrderID] = @OrderID". A DBNull value is not a String, so it
                ' falls to '='.
                If TypeOf spParam.Value Is String Then
                    arlWhereClauses.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
                Else
                    arlWhereClauses.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
                End If
            Next

            ' Create SQL statement to select a single row
            Dim strSQL As String
            strSQL = "SELECT [ID], [OrderID], [TenderID], [CreditCardExpiration], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [RoundingError], [AccountHolder], [DBTimeStamp] FROM [QuoteTenderEntry]"
            If arlWhereClauses.Count > 0 Then strSQL &= " WHERE " & Join(arlWhereClauses.ToArray(), " AND ")

            ' Create database objects
            Using cnConnection As New SqlConnection(Settings.RmsConnectionString)
                cnConnection.Open()
                Using cmdSelect As New SqlCommand(strSQL, cnConnection)
                    cmdSelect.CommandTimeout = 15
                    cmdSelect.Parameters.AddRange(aspParams)

                    Using adData As New SqlDataAdapter(cmdSelect)
                        Using dtData As New clsDtQuoteTenderEntry

                            ' Fill datatable
                            adData.Fill(dtData)
                            If dtData.Rows.Count > 0 Then
                                GetDataRowLike = dtData.Rows(0)
                            End If
                        End Using
                    End Using
                End Using
                cnConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbQuoteTenderEntry.GetDataRow: Error retrieving data from table ""QuoteTenderEntry"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Looks up one row using ID as the only filter, returning Nothing when no row has that ID.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal intID As Int32) As clsDrQuoteTenderEntry
        GetDataRow = Nothing
        Try
            Dim strSQL As String
            strSQL = "SELECT [ID], [OrderID], [TenderID], [CreditCardExpiration], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [RoundingError], [AccountHolder], [DBTimeStamp] FROM [QuoteTenderEntry] WHERE [ID] = @ID"
            Using cnConnection As New SqlConnection(Settings.RmsConnectionString)
                cnConnection.Open()
                Using cmdSelect As New SqlCommand(strSQL, cnConnection)
                    cmdSelect.CommandTimeout = 15
                    ' AddWithValue infers the SQL type from the Int32 argument, giving an int
                    ' parameter.
                    cmdSelect.Parameters.AddWithValue("@ID", intID)
                    Using adData As New SqlDataAdapter(cmdSelect)
                        Using dtData As New clsDtQuoteTenderEntry
                            adData.Fill(dtData)
                            If dtData.Rows.Count > 0 Then
                                GetDataRow = dtData.Rows(0)
                            End If
                        End Using
                    End Using
                End Using
                cnConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbQuoteTenderEntry.GetDataRow: Error retrieving data from table ""QuoteTenderEntry"": " & ex.Message, ex)
        End Try
    End Function

#End Region

#Region "Get data table"

    ''' <summary>
    ''' Returns every row of the table in server order. On success the result is never Nothing: an
    ''' empty table still comes back as an empty clsDtQuoteTenderEntry.
    ''' </summary>
    Friend Shared Function GetDataTable() As clsDtQuoteTenderEntry
        Try
            Dim strSQL As String
            strSQL = "SELECT [ID], [OrderID], [TenderID], [CreditCardExpiration], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [RoundingError], [AccountHolder], [DBTimeStamp] FROM [QuoteTenderEntry]"
            Using cnConnection As New SqlConnection(Settings.RmsConnectionString)
                cnConnection.Open()
                Using cmdSelect As New SqlCommand(strSQL, cnConnection)
                    cmdSelect.CommandTimeout = 15
                    Using adData As New SqlDataAdapter(cmdSelect)
                        ' The function's own return variable is created and filled directly. It is
                        ' not inside a Using block, so the caller receives the table and owns it.
                        GetDataTable = New clsDtQuoteTenderEntry
                        adData.Fill(GetDataTable)
                    End Using
                End Using
                cnConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbQuoteTenderEntry.GetDataTable: Error retrieving data from table ""QuoteTenderEntry"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' strOrderBy is appended as SQL text after ORDER BY, so it must be a valid column list such as
    ''' "[Amount] DESC, [ID]". An empty string leaves a bare ORDER BY that the server rejects, and
    ''' that error comes back wrapped.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String) As clsDtQuoteTenderEntry
        Try
            Dim strSQL As String
            strSQL = "SELECT [ID], [OrderID], [TenderID], [CreditCardExpiration], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [RoundingError], [AccountHolder], [DBTimeStamp] FROM [QuoteTenderEntry] ORDER BY " & strOrderBy
            Using cnConnection As New SqlConnection(Settings.RmsConnectionString)
                cnConnection.Open()
                Using cmdSelect As New SqlCommand(strSQL, cnConnection)
                    cmdSelect.CommandTimeout = 15
                    Using adData As New SqlDataAdapter(cmdSelect)
                        GetDataTableSort = New clsDtQuoteTenderEntry
                        adData.Fill(GetDataTableSort)
                    End Using
                End Using
                cnConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbQuoteTenderEntry.GetDataTable: Error retrieving data from table ""QuoteTenderEntry"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns all rows where every given column equals its value, combined with AND; with no
    ''' parameters it returns the whole table like the parameterless overload. When nothing matches,
    ''' the result is an empty table, not Nothing.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal ParamArray aspParams() As SqlParameter) As clsDtQuoteTenderEntry
        Try
            Dim arlWhereClauses As New List(Of String)

            ' Create an array of WHERE clauses
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                arlWhereClauses.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
            Next

            ' Create SQL statement
            Dim strSQL As String
            strSQL = "SELECT [ID], [OrderID], [TenderID], [CreditCardExpiration], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [RoundingError], [AccountHolder], [DBTimeStamp] FROM [QuoteTenderEntry]"
            If arlWhereClauses.Count > 0 Then strSQL &= " WHERE " & Join(arlWhereClauses.ToArray(), " AND ")

            ' Create database objects
            Using cnConnection As New SqlConnection(Settings.RmsConnectionString)
                cnConnection.Open()
                Using cmdSelect As New SqlCommand(strSQL, cnConnection)
                    cmdSelect.CommandTimeout = 15
                    cmdSelect.Parameters.AddRange(aspParams)
                    Using adData As New SqlDataAdapter(cmdSelect)
                        GetDataTable = New clsDtQuoteTenderEntry
                        adData.Fill(GetDataTable)
                    End Using
                End Using
                cnConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbQuoteTenderEntry.GetDataTable: Error retrieving data from table ""QuoteTenderEntry"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Combines the equality filter with a caller-supplied ORDER BY text, under the same
    ''' column-name rules as the filtered GetDataTable.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDtQuoteTenderEntry
        Try
            Dim arlWhereClauses As New List(Of String)

            ' Create an array of WHERE clauses
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                arlWhereClauses.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
            Next

            ' Create SQL statement
            Dim strSQL As String
            strSQL = "SELECT [ID], [OrderID], [TenderID], [CreditCardExpiration], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [RoundingError], [AccountHolder], [DBTimeStamp] FROM [QuoteTenderEntry]"
            If arlWhereClauses.Count > 0 Then strSQL &= " WHERE " & Join(arlWhereClauses.ToArray(), " AND ")
            ' ORDER BY must follow the optional WHERE clause, so it is appended last. For example,
            ' one parameter @TenderID with "[Amount]" gives "... WHERE [TenderID] = @TenderID
            ' ORDER BY [Amount]".
            strSQL &= " ORDER BY " & strOrderBy

            ' Create database objects
            Using cnConnection As New SqlConnection(Settings.RmsConnectionString)
                cnConnection.Open()
                Using cmdSelect As New SqlCommand(strSQL, cnConnection)
                    cmdSelect.CommandTimeout = 15
                    cmdSelect.Parameters.AddRange(aspParams)
                    Using adData As New SqlDataAdapter(cmdSelect)
                        GetDataTableSort = New clsDtQuoteTenderEntry
                        adData.Fill(GetDataTableSort)
                    End Using
                End Using
                cnConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbQuoteTenderEntry.GetDataTable: Error retrieving data from table ""QuoteTenderEntry"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns all rows matching the filter in server order, using LIKE for string values and '='
    ''' for every other value.
    ''' </summary>
    Friend Shared Function GetDataTableLike(ByVal ParamArray aspParams() As SqlParameter) As clsDtQuoteTenderEntry
        Try
            Dim arlWhereClauses As New List(Of String)

            ' Create an array of WHERE clauses
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' A string value without wildcards still goes through LIKE, so any '%', '_' or '['
                ' inside it acts as a pattern character rather than a literal.
                If TypeOf spParam.Value Is String Then
                    arlWhereClauses.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
                Else
                    arlWhereClauses.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName)
                End If
            Next

            ' Create SQL statement
            Dim strSQL As String
            strSQL = "SELECT [ID], [OrderID], [TenderID], [CreditCardExpiration], [CreditCardNumber], [CreditCardApprovalCode], [Amount], [RoundingError], [AccountHolder], [DBTimeStamp] FROM [QuoteTenderEntry]"
            If arlWhereClauses.Count > 0 Then strSQL &= " WHERE " & Join(arlWhereClauses.ToArray(), " AND ")

            ' Create database objects
            Using cnConnection As New SqlConnection(Settings.RmsConnectionString)
                cnConnection.Open()
                Using cmdSelect As New SqlCommand(strSQL, cnConnection)
                    cmdSelect.CommandTimeout = 15
                    cmdSelect.Parameters.AddRange(aspParams)
                    Using adData As New SqlDataAdapter(cmdSelect)
                        GetDataTableLike = New clsDtQuoteTenderEntry
                        ' As with the other table reads, the result is an empty table rather than
                        ' Nothing when no row matches.
                        adData.Fill(GetDataTableLike)
                    End Using
                End Using
                cnConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbQuoteTenderEntry.GetDataTable: Error retrieving data from table ""QuoteTenderEntry"": " & ex.Message, ex)
        End Try
    End Function

#End Region

End Class
