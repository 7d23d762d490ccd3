' Reads rows of the Cashier table over a connection supplied by the caller and returns them in a
' clsDtCashier or clsDsCashier container. Each method builds one SELECT that names the same 23
' columns. The query can be narrowed by an ID or by equality or LIKE conditions taken from
' SqlParameter names, and can end with an ORDER BY clause. An SqlDataAdapter then fills the
' result. The methods share no state: each one creates and disposes its own command and adapter,
' and the connection stays with the caller. Every failure other than a thread abort is rethrown as
' an ApplicationException that carries a method label and the inner message, with the original
' exception kept as InnerException.
Partial Friend NotInheritable Class clsDbCashier

#Region " Data Retrieval Methods "

    ''' <summary>
    ''' Returns the Cashier rows whose ID equals intID as a clsDtCashier. When no row matches, the
    ''' table is simply empty and no error is raised.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Integer) As clsDtCashier
        Try
            ' The explicit column list fixes which columns the result carries and in what order. A
            ' new table column appears in results only once it is named in this string and in the
            ' matching strings of the other methods here.
            Dim strSQL As String = "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], [Password], [FloorLimit], [ReturnLimit], [CashDrawerNumber], [SecurityLevel], [Privileges], [EmailAddress], [FailedLogonAttempts], [DBTimeStamp], [MaxOverShortAmount], [MaxOverShortPercent], [OverShortLimitType], [Telephone], [PasswordChangedDate], [PasswordResetFlag], [Inactive], [POSTaskpad] FROM [Cashier] WHERE [ID] = @ID"

            ' The Using blocks dispose the command and adapter when they end, including on the
            ' Return path, but they never dispose scConnection, which the caller owns. Fill opens
            ' the connection itself if it is closed and closes it again afterwards; a connection
            ' that is already open is left open.
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                ' This is the number of seconds the server may take before the command fails with
                ' a timeout, which the catch below then wraps. 15 is half the SqlCommand default
                ' of 30.
                scCommand.CommandTimeout = 15
                ' AddWithValue infers an Int parameter from the Integer, so the ID is sent as a
                ' typed value instead of being written into the SQL text.
                scCommand.Parameters.AddWithValue("@ID", intID)

                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    ' Each call builds a new container, so results from separate calls never share
                    ' rows.
                    Dim dtData As New clsDtCashier

                    ' Fill adds one row per result row and maps result columns to table columns by
                    ' name. Under the default settings, any result column missing from the table
                    ' is added to it.
                    sdaDataAdapter.Fill(dtData)

                    Return dtData
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            ' Rethrowing here stops a thread abort from reaching the general handler below and
            ' being turned into an ApplicationException.
            Throw
        Catch ex As Exception
            ' Wraps any other failure, such as a connection that cannot open, a timeout or a SQL
            ' error. The original is kept as InnerException so callers can inspect the real cause.
            Throw New ApplicationException("clsDbCashier.GetDataTable: Error retrieving data from table ""Cashier"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Runs the same ID lookup as GetDataTable but orders the rows by strOrderBy, which is placed
    ''' after ORDER BY exactly as written. It must be a valid SQL ordering expression such as
    ''' "[Name] DESC"; an empty string leaves a bare ORDER BY and the query fails, which surfaces as
    ''' the wrapped exception.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Integer) As clsDtCashier
        Try
            Dim strSQL As String = "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], [Password], [FloorLimit], [ReturnLimit], [CashDrawerNumber], [SecurityLevel], [Privileges], [EmailAddress], [FailedLogonAttempts], [DBTimeStamp], [MaxOverShortAmount], [MaxOverShortPercent], [OverShortLimitType], [Telephone], [PasswordChangedDate], [PasswordResetFlag], [Inactive], [POSTaskpad] FROM [Cashier] WHERE [ID] = @ID ORDER BY " & strOrderBy

            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddWithValue("@ID", intID)

                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Dim dtData As New clsDtCashier

                    sdaDataAdapter.Fill(dtData)

                    Return dtData
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCashier.GetDataTable: Error retrieving data from table ""Cashier"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns every row of Cashier, unfiltered and in whatever order the server produces, inside a
    ''' clsDsCashier.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection) As clsDsCashier
        Try
            Dim strSQL As String = "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], [Password], [FloorLimit], [ReturnLimit], [CashDrawerNumber], [SecurityLevel], [Privileges], [EmailAddress], [FailedLogonAttempts], [DBTimeStamp], [MaxOverShortAmount], [MaxOverShortPercent], [OverShortLimitType], [Telephone], [PasswordChangedDate], [PasswordResetFlag], [Inactive], [POSTaskpad] FROM [Cashier]"

            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15

                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Dim dsData As New clsDsCashier

                    ' Fill puts the rows into the data set's table named "Cashier" and creates
                    ' that table if the data set has none by that name. Code that reads the result
                    ' must look the table up under this same name.
                    sdaDataAdapter.Fill(DsData, "Cashier")

                    Return dsData
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCashier.GetDataSet: Error retrieving data from table ""Cashier"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Unfiltered read like the one-argument GetDataSet, with strOrderBy placed after ORDER BY
    ''' under the same rules as in GetDataTableSort.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection) As clsDsCashier
        Try
            Dim strSQL As String = "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], [Password], [FloorLimit], [ReturnLimit], [CashDrawerNumber], [SecurityLevel], [Privileges], [EmailAddress], [FailedLogonAttempts], [DBTimeStamp], [MaxOverShortAmount], [MaxOverShortPercent], [OverShortLimitType], [Telephone], [PasswordChangedDate], [PasswordResetFlag], [Inactive], [POSTaskpad] FROM [Cashier] ORDER BY " & strOrderBy

            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15

                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Dim dsData As New clsDsCashier

                    sdaDataAdapter.Fill(DsData, "Cashier")

                    Return dsData
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCashier.GetDataSet: Error retrieving data from table ""Cashier"": " & ex.Message, ex)
        End Try
    End Function

    Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsCashier
        Try
            Dim aryConditions As New List(Of String)
            Dim strSQL As String = "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], [Password], [FloorLimit], [ReturnLimit], [CashDrawerNumber], [SecurityLevel], [Privileges], [EmailAddress], [FailedLogonAttempts], [DBTimeStamp], [MaxOverShortAmount], [MaxOverShortPercent], [OverShortLimitType], [Telephone], [PasswordChangedDate], [PasswordResetFlag], [Inactive], [POSTaskpad] FROM [Cashier]"
            Dim spTemp As SqlClient.SqlParameter
            ' The parameter name does two jobs: it is the SQL placeholder, and with the "@"
            ' stripped it is the column name. That is why the leading "@" is checked before any
            ' SQL is built.
            For Each spTemp In aspParams
                If spTemp.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spTemp.ParameterName)
                End If
                ' Trim removes "@" from both ends, so "@Inactive" becomes "Inactive", and the
                ' brackets quote it as a column name. A parameter whose value is DBNull produces
                ' "= NULL", which matches no rows under the default ANSI_NULLS setting.
                aryConditions.Add("[" & spTemp.ParameterName.Trim("@"c) & "] = " & spTemp.ParameterName)
            Next
            ' With no parameters the WHERE clause is left out and all rows come back. Example:
            ' @StoreID and @Inactive give " WHERE [StoreID] = @StoreID AND [Inactive] =
            ' @Inactive".
            If aryConditions.Count > 0 Then
                strSQL &= " WHERE " & Join(aryConditions.ToArray, " AND ")
            End If

            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                ' The caller's own SqlParameter objects are attached, so their values and types
                ' reach the server as built. Their names match the placeholders written above
                ' because the conditions were made from those same names.
                scCommand.Parameters.AddRange(aspParams)

                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Dim dsData As New clsDsCashier

                    sdaDataAdapter.Fill(DsData, "Cashier")

                    Return dsData
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCashier.GetDataSet: Error retrieving data from table ""Cashier"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Uses the same equality filtering as the ParamArray GetDataSet. ORDER BY follows the WHERE
    ''' clause, or comes straight after FROM when no parameters are given.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsCashier
        Try
            Dim aryConditions As New List(Of String)
            Dim strSQL As String = "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], [Password], [FloorLimit], [ReturnLimit], [CashDrawerNumber], [SecurityLevel], [Privileges], [EmailAddress], [FailedLogonAttempts], [DBTimeStamp], [MaxOverShortAmount], [MaxOverShortPercent], [OverShortLimitType], [Telephone], [PasswordChangedDate], [PasswordResetFlag], [Inactive], [POSTaskpad] FROM [Cashier]"
            Dim spTemp As SqlClient.SqlParameter
            For Each spTemp In aspParams
                If spTemp.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spTemp.ParameterName)
                End If
                aryConditions.Add("[" & spTemp.ParameterName.Trim("@"c) & "] = " & spTemp.ParameterName)
            Next
            If aryConditions.Count > 0 Then
                strSQL &= " WHERE " & Join(aryConditions.ToArray, " AND ")
            End If
            ' SQL requires ORDER BY after WHERE, so it is appended only after the conditions have
            ' been joined. strOrderBy follows the same rules as in GetDataTableSort.
            strSQL &= " ORDER BY " & strOrderBy

            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                ' The parameters are added after the SQL text is final; their order in the
                ' collection does not matter because SQL Server binds them by name.
                scCommand.Parameters.AddRange(aspParams)

                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Dim dsData As New clsDsCashier

                    sdaDataAdapter.Fill(DsData, "Cashier")

                    Return dsData
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCashier.GetDataSet: Error retrieving data from table ""Cashier"": " & ex.Message, ex)
        End Try
    End Function

    Friend Shared Function GetDataSetLike(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsCashier
        Try
            Dim aryConditions As New List(Of String)
            Dim strSQL As String = "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], [Password], [FloorLimit], [ReturnLimit], [CashDrawerNumber], [SecurityLevel], [Privileges], [EmailAddress], [FailedLogonAttempts], [DBTimeStamp], [MaxOverShortAmount], [MaxOverShortPercent], [OverShortLimitType], [Telephone], [PasswordChangedDate], [PasswordResetFlag], [Inactive], [POSTaskpad] FROM [Cashier]"
            Dim spTemp As SqlClient.SqlParameter
            For Each spTemp In aspParams
                If spTemp.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spTemp.ParameterName)
                End If
                ' Only the runtime type of Value decides the operator. Nothing, DBNull and
                ' non-string values such as integers or dates fall through to the equality branch.
                If TypeOf (spTemp.Value) Is String Then
                    aryConditions.Add("[" & spTemp.ParameterName.Trim("@"c) & "] LIKE " & spTemp.ParameterName)
                Else
                    aryConditions.Add("[" & spTemp.ParameterName.Trim("@"c) & "] = " & spTemp.ParameterName)
                End If
            Next
            If aryConditions.Count > 0 Then
                strSQL &= " WHERE " & Join(aryConditions.ToArray, " AND ")
            End If

            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                ' Placeholders for LIKE and for equality conditions are bound the same way; the
                ' operator lives only in the SQL text.
                scCommand.Parameters.AddRange(aspParams)

                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Dim dsData As New clsDsCashier

                    sdaDataAdapter.Fill(DsData, "Cashier")

                    Return dsData
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCashier.GetDataSet: Error retrieving data from table ""Cashier"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Combines the LIKE or equality filtering of GetDataSetLike with the ORDER BY handling of the
    ''' sorted parameter methods.
    ''' </summary>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsCashier
        Try
            Dim aryConditions As New List(Of String)
            Dim strSQL As String = "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], [Password], [FloorLimit], [ReturnLimit], [CashDrawerNumber], [SecurityLevel], [Privileges], [EmailAddress], [FailedLogonAttempts], [DBTimeStamp], [MaxOverShortAmount], [MaxOverShortPercent], [OverShortLimitType], [Telephone], [PasswordChangedDate], [PasswordResetFlag], [Inactive], [POSTaskpad] FROM [Cashier]"
            Dim spTemp As SqlClient.SqlParameter
            For Each spTemp In aspParams
                If spTemp.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spTemp.ParameterName)
                End If
                If TypeOf (spTemp.Value) Is String Then
                    aryConditions.Add("[" & spTemp.ParameterName.Trim("@"c) & "] LIKE " & spTemp.ParameterName)
                Else
                    aryConditions.Add("[" & spTemp.ParameterName.Trim("@"c) & "] = " & spTemp.ParameterName)
                End If
            Next
            If aryConditions.Count > 0 Then
                strSQL &= " WHERE " & Join(aryConditions.ToArray, " AND ")
            End If
            ' Appended after any WHERE clause, so a call with no parameters returns every row,
            ' sorted.
            strSQL &= " ORDER BY " & strOrderBy

            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)

                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Dim dsData As New clsDsCashier

                    sdaDataAdapter.Fill(DsData, "Cashier")

                    Return dsData
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCashier.GetDataSet: Error retrieving data from table ""Cashier"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Performs the same single-ID lookup as GetDataTable, but returns the rows inside a
    ''' clsDsCashier under the table name "Cashier".
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Integer) As clsDsCashier
        Try
            Dim strSQL As String = "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], [Password], [FloorLimit], [ReturnLimit], [CashDrawerNumber], [SecurityLevel], [Privileges], [EmailAddress], [FailedLogonAttempts], [DBTimeStamp], [MaxOverShortAmount], [MaxOverShortPercent], [OverShortLimitType], [Telephone], [PasswordChangedDate], [PasswordResetFlag], [Inactive], [POSTaskpad] FROM [Cashier] WHERE [ID] = @ID"

            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddWithValue("@ID", intID)

                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Dim dsData As New clsDsCashier

                    sdaDataAdapter.Fill(DsData, "Cashier")

                    Return dsData
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCashier.GetDataSet: Error retrieving data from table ""Cashier"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Sorted form of the ID-based GetDataSet; strOrderBy is placed after the WHERE clause as
    ''' written.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Integer) As clsDsCashier
        Try
            Dim strSQL As String = "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], [Password], [FloorLimit], [ReturnLimit], [CashDrawerNumber], [SecurityLevel], [Privileges], [EmailAddress], [FailedLogonAttempts], [DBTimeStamp], [MaxOverShortAmount], [MaxOverShortPercent], [OverShortLimitType], [Telephone], [PasswordChangedDate], [PasswordResetFlag], [Inactive], [POSTaskpad] FROM [Cashier] WHERE [ID] = @ID ORDER BY " & strOrderBy

            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddWithValue("@ID", intID)

                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Dim dsData As New clsDsCashier

                    sdaDataAdapter.Fill(DsData, "Cashier")

                    Return dsData
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCashier.GetDataSet: Error retrieving data from table ""Cashier"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Runs the same query as the ID-based GetDataSet. Despite the name, it returns a whole data
    ''' set whose Cashier table may hold zero rows, so callers must check the row count before
    ''' reading a record.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Integer) As clsDsCashier
        Try
            Dim strSQL As String = "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], [Password], [FloorLimit], [ReturnLimit], [CashDrawerNumber], [SecurityLevel], [Privileges], [EmailAddress], [FailedLogonAttempts], [DBTimeStamp], [MaxOverShortAmount], [MaxOverShortPercent], [OverShortLimitType], [Telephone], [PasswordChangedDate], [PasswordResetFlag], [Inactive], [POSTaskpad] FROM [Cashier] WHERE [ID] = @ID"

            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddWithValue("@ID", intID)

                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Dim dsData As New clsDsCashier

                    sdaDataAdapter.Fill(DsData, "Cashier")

                    Return dsData
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCashier.GetRecord: Error retrieving data from table ""Cashier"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Builds the same SQL as the ParamArray GetDataSet and may return several rows when the
    ''' conditions do not single out one cashier. Its error messages carry the GetRecord label
    ''' instead.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsCashier
        Try
            Dim aryConditions As New List(Of String)
            Dim strSQL As String = "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], [Password], [FloorLimit], [ReturnLimit], [CashDrawerNumber], [SecurityLevel], [Privileges], [EmailAddress], [FailedLogonAttempts], [DBTimeStamp], [MaxOverShortAmount], [MaxOverShortPercent], [OverShortLimitType], [Telephone], [PasswordChangedDate], [PasswordResetFlag], [Inactive], [POSTaskpad] FROM [Cashier]"
            Dim spTemp As SqlClient.SqlParameter
            For Each spTemp In aspParams
                If spTemp.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spTemp.ParameterName)
                End If
                aryConditions.Add("[" & spTemp.ParameterName.Trim("@"c) & "] = " & spTemp.ParameterName)
            Next
            If aryConditions.Count > 0 Then
                strSQL &= " WHERE " & Join(aryConditions.ToArray, " AND ")
            End If

            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                ' Filling straight into the data set leaves any row selection to the caller, who
                ' must read the Cashier table's rows.
                scCommand.Parameters.AddRange(aspParams)

                Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Dim dsData As New clsDsCashier

                    sdaDataAdapter.Fill(DsData, "Cashier")

                    Return dsData
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbCashier.GetRecord: Error retrieving data from table ""Cashier"": " & ex.Message, ex)
        End Try
    End Function

#End Region

End Class
