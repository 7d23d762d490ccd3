Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbTimeClock

#Region "Data Retrieval"

    ''' <summary>
    ''' Returns a clsDsTimeClock dataset filled from table TimeClock.
    ''' </summary>
    ''' <param name="strOrderBy">Order-By portion of SQL statement, e.g., "FldA ASC, FldB DESC".</param>
    ''' <returns>
    ''' Returns dataset containing all records in table.
    ''' </returns>
    ''' <remarks>
    ''' </remarks>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsTimeClock

        Try

            ' There is no WHERE clause, so every TimeClock row is returned, ordered by the checked
            ' clause.
            Dim strSQL As String = "SELECT [StoreID], [ID], [CashierID], [TimeIn], [TimeOut], [BatchNumber], [DBTimeStamp] " & _
             "FROM [TimeClock] " & _
             "ORDER BY " & CheckOrderBy(strOrderBy)

            Using scConn As New SqlConnection(Settings.RmsConnectionString)
                scConn.Open()
                Using scCmd As New SqlCommand(strSQL, scConn)
                    ' The timeout is in seconds. A query that runs longer raises a timeout error,
                    ' which is wrapped like any other failure.
                    scCmd.CommandTimeout = 15
                    Using da As New SqlDataAdapter(scCmd)
                        ' The function's return value is set only inside the Using blocks. If Open
                        ' or Fill fails, the caller receives the wrapped exception rather than a
                        ' partly filled dataset.
                        GetDataSetSort = New clsDsTimeClock()

                        ' Rows are loaded into the dataset table named "TimeClock". If the dataset
                        ' had no table by that name, Fill would add a new untyped one instead.
                        da.Fill(GetDataSetSort, "TimeClock")
                    End Using
                End Using
                ' The Using block disposes the connection on every path, including exceptions;
                ' this Close applies only to the normal path.
                scConn.Close()
            End Using

        Catch tae As Threading.ThreadAbortException
            ' Rethrowing unchanged keeps a thread abort from being reported as a data error. This
            ' clause must stay ahead of the general Exception clause, or it would never be
            ' reached.
            Throw

        Catch ex As Exception
            ' The original exception is kept as InnerException, and its message is appended so the
            ' SQL Server error text still appears in logs.
            Throw New ApplicationException("clsDbTimeClock.GetDataSet: Error retrieving data from table ""TimeClock"": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Returns a clsDsTimeClock dataset filled with records filter by specified argument(s).
    ''' </summary>
    ''' <param name="aspParams">One or more parameterized query parameters, e.g., ParamNameAndValue("@FldName", strSearch).</param>
    ''' <returns>
    ''' Returns dataset containing all records in table with matching values.
    ''' </returns>
    ''' <remarks>
    ''' </remarks>
    Friend Shared Function GetDataSet(ByVal ParamArray aspParams() As SqlParameter) As clsDsTimeClock

        Try

            ' Build parameterized array of record keys to return...
            Dim lstCriteria As New List(Of String)
            Dim spParam As SqlParameter
            Dim strSQL As String = "SELECT [StoreID], [ID], [CashierID], [TimeIn], [TimeOut], [BatchNumber], [DBTimeStamp] FROM [TimeClock]"
            For Each spParam In aspParams
                ' Without the leading '@', the name could not serve as both a bracketed column and
                ' a SQL parameter, so it is rejected before any SQL is built.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' The column name comes from the parameter name with '@' trimmed from both ends.
                ' For example, "@CashierID" becomes "[CashierID] = @CashierID", so each parameter
                ' name must match a TimeClock column.
                lstCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            ' Conditions are combined with AND, so every parameter must match. With no parameters
            ' there is no WHERE clause and the whole table is returned.
            If lstCriteria.Count > 0 Then strSQL &= " WHERE " & Join(lstCriteria.ToArray, " AND ")

            Using scConn As New SqlConnection(Settings.RmsConnectionString)
                scConn.Open()
                Using scCmd As New SqlCommand(strSQL, scConn)
                    scCmd.CommandTimeout = 15
                    ' A SqlParameter can belong to only one command's parameter collection at a
                    ' time, so pass new parameter objects on each call.
                    scCmd.Parameters.AddRange(aspParams)
                    Using da As New SqlDataAdapter(scCmd)
                        GetDataSet = New clsDsTimeClock()

                        da.Fill(GetDataSet, "TimeClock")
                    End Using
                End Using
                scConn.Close()
            End Using

        Catch tae As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbTimeClock.GetDataSet: Error retrieving data from table ""TimeClock"": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Returns a clsDsTimeClock dataset filled with records filter by specified argument(s).
    ''' </summary>
    ''' <param name="strOrderBy">Order-By portion of SQL statement, e.g., "FldA ASC, FldB DESC".</param>
    ''' <param name="aspParams">One or more parameterized query parameters, e.g., ParamNameAndValue("@FldName", strSearch).</param>
    ''' <returns>
    ''' Returns dataset containing all records in table with matching values.
    ''' </returns>
    ''' <remarks>
    ''' </remarks>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDsTimeClock

        Try

            ' Build parameterized array of record keys to return...
            Dim lstCriteria As New List(Of String)
            Dim spParam As SqlParameter
            Dim strSQL As String = "SELECT [StoreID], [ID], [CashierID], [TimeIn], [TimeOut], [BatchNumber], [DBTimeStamp] FROM [TimeClock]"
            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                lstCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If lstCriteria.Count > 0 Then strSQL &= " WHERE " & Join(lstCriteria.ToArray, " AND ")
            ' ORDER BY must follow the WHERE clause, so it is appended only after all conditions
            ' are joined.
            strSQL &= " ORDER BY " & CheckOrderBy(strOrderBy)

            Using scConn As New SqlConnection(Settings.RmsConnectionString)
                scConn.Open()
                Using scCmd As New SqlCommand(strSQL, scConn)
                    scCmd.CommandTimeout = 15
                    scCmd.Parameters.AddRange(aspParams)
                    Using da As New SqlDataAdapter(scCmd)
                        GetDataSetSort = New clsDsTimeClock()

                        da.Fill(GetDataSetSort, "TimeClock")
                    End Using
                End Using
                scConn.Close()
            End Using

        Catch tae As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbTimeClock.GetDataSet: Error retrieving data from table ""TimeClock"": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Returns a clsDsTimeClock dataset filled with records filter by specified argument(s).
    ''' </summary>
    ''' <param name="aspParams">One or more parameterized query parameters, e.g., ParamNameAndValue("@FldName", strSearch).</param>
    ''' <returns>
    ''' Returns dataset containing all records in table with values like specified search argument(s).
    ''' </returns>
    ''' <remarks>
    ''' </remarks>
    Friend Shared Function GetDataSetLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsTimeClock

        Try

            ' Build parameterized array of record keys to return...
            Dim lstCriteria As New List(Of String)
            Dim spParam As SqlParameter
            Dim strSQL As String = "SELECT [StoreID], [ID], [CashierID], [TimeIn], [TimeOut], [BatchNumber], [DBTimeStamp] FROM [TimeClock]"
            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                If TypeOf spParam.Value Is String Then
                    ' String values use LIKE, so the caller supplies any '%' or '_' wildcards. For
                    ' example, "Sm%" matches values starting with "Sm", and a string with no
                    ' wildcard acts much like equality.
                    lstCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    ' Values that are not strings, including DBNull, use '='. In SQL a comparison
                    ' with NULL is never true, so a DBNull value matches no rows.
                    lstCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If lstCriteria.Count > 0 Then strSQL &= " WHERE " & Join(lstCriteria.ToArray, " AND ")

            Using scConn As New SqlConnection(Settings.RmsConnectionString)
                scConn.Open()
                Using scCmd As New SqlCommand(strSQL, scConn)
                    scCmd.CommandTimeout = 15
                    ' The parameters are added to the command only after the SQL text has been
                    ' built from their names, so the text and the collection always list the same
                    ' parameters.
                    scCmd.Parameters.AddRange(aspParams)
                    Using da As New SqlDataAdapter(scCmd)
                        GetDataSetLike = New clsDsTimeClock()

                        da.Fill(GetDataSetLike, "TimeClock")
                    End Using
                End Using
                scConn.Close()
            End Using

        Catch tae As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbTimeClock.GetDataSet: Error retrieving data from table ""TimeClock"": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Returns a clsDsTimeClock dataset filled with records filter by specified argument(s).
    ''' </summary>
    ''' <param name="strOrderBy">Order-By portion of SQL statement, e.g., "FldA ASC, FldB DESC".</param>
    ''' <param name="aspParams">One or more parameterized query parameters, e.g., ParamNameAndValue("@FldName", strSearch).</param>
    ''' <returns>
    ''' Returns dataset containing all records in table with values like specified search argument(s).
    ''' </returns>
    ''' <remarks>
    ''' </remarks>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDsTimeClock

        Try

            ' Build parameterized array of record keys to return...
            Dim lstCriteria As New List(Of String)
            Dim spParam As SqlParameter
            Dim strSQL As String = "SELECT [StoreID], [ID], [CashierID], [TimeIn], [TimeOut], [BatchNumber], [DBTimeStamp] FROM [TimeClock]"
            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                If TypeOf spParam.Value Is String Then
                    lstCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If lstCriteria.Count > 0 Then strSQL &= " WHERE " & Join(lstCriteria.ToArray, " AND ")
            ' As in the exact-match version, ORDER BY is appended only after the mixed LIKE and
            ' '=' conditions.
            strSQL &= " ORDER BY " & CheckOrderBy(strOrderBy)

            Using scConn As New SqlConnection(Settings.RmsConnectionString)
                scConn.Open()
                Using scCmd As New SqlCommand(strSQL, scConn)
                    scCmd.CommandTimeout = 15
                    scCmd.Parameters.AddRange(aspParams)
                    Using da As New SqlDataAdapter(scCmd)
                        GetDataSetLikeSort = New clsDsTimeClock()

                        da.Fill(GetDataSetLikeSort, "TimeClock")
                    End Using
                End Using
                scConn.Close()
            End Using

        Catch tae As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbTimeClock.GetDataSet: Error retrieving data from table ""TimeClock"": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Returns a clsDsTimeClock dataset filled with the specified record.
    ''' </summary>
    ''' <param name="intID">Value of ID to be selected.</param>
    ''' <returns>
    ''' Returns dataset containing specified record.
    ''' </returns>
    ''' <remarks>
    ''' </remarks>
    Friend Shared Function GetDataSet(ByVal intID As Integer) As clsDsTimeClock

        Try

            Dim strSQL As String = "SELECT [StoreID], [ID], [CashierID], [TimeIn], [TimeOut], [BatchNumber], [DBTimeStamp] " & _
             "FROM [TimeClock] " & _
             "WHERE [ID] = @ID"

            Using scConn As New SqlConnection(Settings.RmsConnectionString)
                scConn.Open()
                Using scCmd As New SqlCommand(strSQL, scConn)
                    scCmd.CommandTimeout = 15
                    ' AddWithValue infers an integer SQL type from intID, so the comparison with
                    ' [ID] is numeric.
                    scCmd.Parameters.AddWithValue("@ID", intID)
                    Using da As New SqlDataAdapter(scCmd)
                        GetDataSet = New clsDsTimeClock()

                        da.Fill(GetDataSet, "TimeClock")
                    End Using
                End Using
                scConn.Close()
            End Using

        Catch tae As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbTimeClock.GetDataSet: Error retrieving data from table ""TimeClock"": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Returns a clsDsTimeClock dataset filled with the specified record.
    ''' </summary>
    ''' <param name="strOrderBy">Order-By portion of SQL statement, e.g., "FldA ASC, FldB DESC".</param>
    ''' <param name="intID">Value of ID to be selected.</param>
    ''' <returns>
    ''' Returns dataset containing specified record.
    ''' </returns>
    ''' <remarks>
    ''' </remarks>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDsTimeClock

        Try

            ' Every returned row has the same ID, so the sort order only matters when more than
            ' one row shares that ID.
            Dim strSQL As String = "SELECT [StoreID], [ID], [CashierID], [TimeIn], [TimeOut], [BatchNumber], [DBTimeStamp] " & _
             "FROM [TimeClock] " & _
             "WHERE [ID] = @ID " & _
             "ORDER BY " & CheckOrderBy(strOrderBy)

            Using scConn As New SqlConnection(Settings.RmsConnectionString)
                scConn.Open()
                Using scCmd As New SqlCommand(strSQL, scConn)
                    scCmd.CommandTimeout = 15
                    scCmd.Parameters.AddWithValue("@ID", intID)
                    Using da As New SqlDataAdapter(scCmd)
                        GetDataSetSort = New clsDsTimeClock()

                        da.Fill(GetDataSetSort, "TimeClock")
                    End Using
                End Using
                scConn.Close()
            End Using

        Catch tae As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbTimeClock.GetDataSet: Error retrieving data from table ""TimeClock"": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Returns a clsDsTimeClock dataset filled with the specified record.
    ''' </summary>
    ''' <param name="intID">Value of ID to be selected.</param>
    ''' <returns>
    ''' Returns dataset containing specified record.
    ''' </returns>
    ''' <remarks>
    ''' </remarks>
    Friend Shared Function GetRecord(ByVal intID As Integer) As clsDsTimeClock

        Try

            Dim strSQL As String = "SELECT [StoreID], [ID], [CashierID], [TimeIn], [TimeOut], [BatchNumber], [DBTimeStamp] " & _
             "FROM [TimeClock] " & _
             "WHERE [ID] = @ID"

            Using scConn As New SqlConnection(Settings.RmsConnectionString)
                scConn.Open()
                Using scCmd As New SqlCommand(strSQL, scConn)
                    scCmd.CommandTimeout = 15
                    ' The query matches on ID alone. The returned dataset may hold zero rows, so
                    ' callers must check before reading the first one.
                    scCmd.Parameters.AddWithValue("@ID", intID)
                    Using da As New SqlDataAdapter(scCmd)
                        GetRecord = New clsDsTimeClock()

                        da.Fill(GetRecord, "TimeClock")
                    End Using
                End Using
                scConn.Close()
            End Using

        Catch tae As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbTimeClock.GetRecord: Error retrieving data from table ""TimeClock"": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Returns a clsDsTimeClock dataset filled with records filter by specified argument(s).
    ''' </summary>
    ''' <param name="aspParams">One or more parameterized query parameters, e.g., ParamNameAndValue("@FldName", strSearch).</param>
    ''' <returns>
    ''' Returns dataset containing all records in table with matching values.
    ''' </returns>
    ''' <remarks>
    ''' </remarks>
    Friend Shared Function GetRecord(ByVal ParamArray aspParams() As SqlParameter) As clsDsTimeClock

        Try

            ' Build parameterized array of record keys to return...
            Dim lstCriteria As New List(Of String)
            Dim spParam As SqlParameter
            Dim strSQL As String = "SELECT [StoreID], [ID], [CashierID], [TimeIn], [TimeOut], [BatchNumber], [DBTimeStamp] FROM [TimeClock]"
            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                lstCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If lstCriteria.Count > 0 Then strSQL &= " WHERE " & Join(lstCriteria.ToArray, " AND ")

            Using scConn As New SqlConnection(Settings.RmsConnectionString)
                scConn.Open()
                Using scCmd As New SqlCommand(strSQL, scConn)
                    scCmd.CommandTimeout = 15
                    scCmd.Parameters.AddRange(aspParams)
                    Using da As New SqlDataAdapter(scCmd)
                        GetRecord = New clsDsTimeClock()

                        ' The result can hold any number of rows, since nothing here limits it to
                        ' one.
                        da.Fill(GetRecord, "TimeClock")
                    End Using
                End Using
                scConn.Close()
            End Using

        Catch tae As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbTimeClock.GetRecord: Error retrieving data from table ""TimeClock"": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Returns a clsDsTimeClock dataset filled with records filter by specified argument(s).
    ''' </summary>
    ''' <param name="aspParams">One or more parameterized query parameters, e.g., ParamNameAndValue("@FldName", strSearch).</param>
    ''' <returns>
    ''' Returns dataset containing all records in table with values like specified search argument(s).
    ''' </returns>
    ''' <remarks>
    ''' </remarks>
    Friend Shared Function GetRecordLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsTimeClock

        Try

            ' Build parameterized array of record keys to return...
            Dim lstCriteria As New List(Of String)
            Dim spParam As SqlParameter
            Dim strSQL As String = "SELECT [StoreID], [ID], [CashierID], [TimeIn], [TimeOut], [BatchNumber], [DBTimeStamp] FROM [TimeClock]"
            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                If TypeOf spParam.Value Is String Then
                    lstCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If lstCriteria.Count > 0 Then strSQL &= " WHERE " & Join(lstCriteria.ToArray, " AND ")

            Using scConn As New SqlConnection(Settings.RmsConnectionString)
                scConn.Open()
                Using scCmd As New SqlCommand(strSQL, scConn)
                    scCmd.CommandTimeout = 15
                    scCmd.Parameters.AddRange(aspParams)
                    Using da As New SqlDataAdapter(scCmd)
                        GetRecordLike = New clsDsTimeClock()

                        da.Fill(GetRecordLike, "TimeClock")
                    End Using
                End Using
                scConn.Close()
            End Using

        Catch tae As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbTimeClock.GetRecord: Error retrieving data from table ""TimeClock"": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Returns first record retrieved into a clsDtTimeClock data table.
    ''' </summary>
    ''' <param name="scConnection">Connection to use for retrieval.</param>
    ''' <returns>
    ''' Returns clsDtTimeClock.clsDrTimeClock data row or Nothing if not found.
    ''' </returns>
    ''' <remarks>
    ''' This is reference data intended to be used within a single routine
    ''' </remarks>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection) As clsDrTimeClock

        Dim rtnDataRow As clsDrTimeClock = Nothing

        Try

            ' This query has no ORDER BY, so which row comes back first is not defined by SQL
            ' Server.
            Dim strSQL As String = "SELECT [StoreID], [ID], [CashierID], [TimeIn], [TimeOut], [BatchNumber], [DBTimeStamp] FROM [TimeClock]"

            ' The caller owns this connection and it is not disposed here. If it is closed,
            ' SqlDataAdapter.Fill opens it and closes it again afterwards; if it is open, it is
            ' left open.
            Using scCmd As New SqlCommand(strSQL, scConnection)
                scCmd.CommandTimeout = 15

                Using da As New SqlDataAdapter(scCmd)
                    Using dt As New clsDtTimeClock()

                        da.Fill(dt)
                        ' The returned row stays attached to dt after the Using block ends, so the
                        ' whole result table is kept alive for as long as the row is held.
                        If dt.Rows.Count > 0 Then rtnDataRow = DirectCast(dt.Rows(0), clsDrTimeClock)

                    End Using
                End Using
            End Using

        Catch tae As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbTimeClock.GetDataRow: Error retrieving data from table ""TimeClock"": " & ex.Message, ex)

        End Try


        Return rtnDataRow

    End Function

    ''' <summary>
    ''' Returns first record retrieved into a clsDtTimeClock data table.
    ''' </summary>
    ''' <param name="scConnection">Connection to use for retrieval.</param>
    ''' <param name="aspParams">One or more parameterized query parameters, e.g., ParamNameAndValue("@FldName", strSearch).</param>
    ''' <returns>
    ''' Returns clsDtTimeClock.clsDrTimeClock data row or Nothing if not found.
    ''' </returns>
    ''' <remarks>
    ''' This is reference data intended to be used within a single routine
    ''' </remarks>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDrTimeClock

        Dim rtnDataRow As clsDrTimeClock = Nothing

        Try

            ' Build parameterized array of record keys to return...
            Dim lstCriteria As New List(Of String)
            Dim spParam As SqlParameter
            Dim strSQL As String = "SELECT [StoreID], [ID], [CashierID], [TimeIn], [TimeOut], [BatchNumber], [DBTimeStamp] FROM [TimeClock]"
            ' An entry of Nothing fails when ParameterName is read, and the caller receives that
            ' failure wrapped in an ApplicationException.
            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                lstCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If lstCriteria.Count > 0 Then strSQL &= " WHERE " & Join(lstCriteria.ToArray, " AND ")

            Using scCmd As New SqlCommand(strSQL, scConnection)
                scCmd.CommandTimeout = 15
                scCmd.Parameters.AddRange(aspParams)

                Using da As New SqlDataAdapter(scCmd)
                    Using dt As New clsDtTimeClock()

                        da.Fill(dt)
                        ' Only the first matching row is returned. Any further matches are loaded
                        ' into dt and then discarded, and Nothing is returned when no row matches.
                        If dt.Rows.Count > 0 Then rtnDataRow = DirectCast(dt.Rows(0), clsDrTimeClock)

                    End Using
                End Using
            End Using

        Catch tae As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbTimeClock.GetDataRow: Error retrieving data from table ""TimeClock"": " & ex.Message, ex)

        End Try


        Return rtnDataRow

    End Function

    ''' <summary>
    ''' Verifies that an Order-By clause holds only column names, sort directions and separators.
    ''' </summary>
    ''' <param name="strOrderBy">Order-By portion of SQL statement, e.g., "FldA ASC, FldB DESC".</param>
    ''' <returns>
    ''' Returns the Order-By clause unchanged.
    ''' </returns>
#If False Then
    Private Shared Function CheckOrderBy(ByVal strOrderBy As String) As String

        ' Allows only word characters, square brackets, dots, whitespace and commas. "FldA ASC,
        ' [FldB] DESC" passes, while text with quotes, semicolons, parentheses or hyphens is
        ' rejected before it can be joined into SQL text. Nothing skips the check and is returned
        ' as Nothing.
        If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then
            Throw New ApplicationException("Invalid Order-By clause: " & strOrderBy)
        End If
        ' The clause is validated, not escaped or rewritten, so what passes is placed into the
        ' statement exactly as given.
        Return strOrderBy

    End Function
#End If

#End Region

#Region "Data Manipulation"
#Region "Data Manipulation Private"
#End Region
#End Region

End Class
