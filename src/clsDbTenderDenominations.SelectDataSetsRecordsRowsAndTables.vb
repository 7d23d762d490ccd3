' Reads the TenderDenominations table from SQL Server into three kinds of typed container: a whole
' typed dataset, a single typed row, or a typed table. Each method builds one SELECT over the same
' five columns. It may add a WHERE clause, either a fixed ID filter or one condition per supplied
' SqlParameter named after that parameter, and the Sort variants also append an ORDER BY text. The
' command runs through a SqlDataAdapter with a 15-second timeout. Any failure other than a thread
' abort is rethrown as an ApplicationException carrying a method label and the original error. Row
' and table methods accept a SqlTransaction so they can run inside a caller's transaction, while
' the dataset-returning methods take only a connection.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbTenderDenominations
    Friend Shared Function GetDataSetLikeSort( _
     ByVal strOrderBy As String, _
     ByVal scConnection As SqlConnection, _
     ByVal ParamArray aspParams() As SqlParameter _
     ) As clsDsTenderDenominations

        ' The Try also covers the parameter-name check below, so a bad name reaches the caller as
        ' an ApplicationException carrying this method's error prefix, with the name error as the
        ' inner exception.
        Try

            ' Setup the WHERE clause
            Dim lstrWhereElements As New List(Of String)
            For Each spParam As SqlParameter In aspParams
                ' Each parameter name doubles as a column name, so it must start with '@' and,
                ' once the '@' characters are trimmed from both ends, must match a column of
                ' TenderDenominations. For example, "@TenderID" becomes the column [TenderID].
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException( _
                    "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' Only a value whose runtime type is String takes the LIKE branch, so % and _
                ' inside it act as wildcards. A string without wildcards behaves like an equality
                ' test.
                If TypeOf spParam.Value Is String Then
                    lstrWhereElements.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    ' Numbers, dates, Nothing and DBNull all fall here and are written as a plain
                    ' equality comparison against the parameter.
                    lstrWhereElements.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            ' Define the SQL select command
            Dim strSQL As String = "SELECT [ID], [TenderID], [Description], [Value], [DBTimeStamp] FROM [TenderDenominations]"
            ' With no parameters the WHERE clause is left out and every row is selected. Otherwise
            ' every condition must hold, because they are joined with AND.
            If (lstrWhereElements.Count > 0) Then strSQL &= " WHERE " & String.Join(" AND ", lstrWhereElements.ToArray)
            ' strOrderBy is appended verbatim, so it must already be valid ORDER BY text such as
            ' "[Value] DESC". An empty string leaves a dangling ORDER BY, which the server
            ' rejects, and that error reaches the caller wrapped.
            strSQL &= " ORDER BY " & strOrderBy

            ' Create the command
            Using scmdTemp As New SqlCommand(strSQL, scConnection)
                ' Fifteen seconds; a query that runs longer raises a timeout SqlException, which
                ' the catch below wraps.
                scmdTemp.CommandTimeout = 15
                ' The placeholders written into the WHERE clause match these parameters by
                ' construction, because both come from the same ParameterName values.
                scmdTemp.Parameters.AddRange(aspParams)

                ' Execute the command
                Using sdaTemp As New SqlDataAdapter(scmdTemp)
                    ' If the connection is closed, Fill opens it for the query and closes it again
                    ' afterwards. An open connection is left open.
                    Dim dsData As New clsDsTenderDenominations
                    ' Rows go into the dataset's table named TenderDenominations. When nothing
                    ' matches, that table is simply empty and no error is raised.
                    sdaTemp.Fill(dsData, "TenderDenominations")
                    ' Returning inside the Using blocks disposes the adapter and command on exit.
                    ' The dataset is disconnected, so it keeps its rows.
                    Return dsData
                End Using
            End Using

        Catch ex_thread As System.Threading.ThreadAbortException
            ' A thread abort is rethrown unchanged rather than wrapped, so callers see the abort
            ' itself and not an ApplicationException.
            Throw
        Catch ex As Exception
            ' The original exception is kept as InnerException, and its message is appended after
            ' the method label and table name.
            Throw New ApplicationException( _
                "clsDbTenderDenominations.GetDataSet: " & _
                "Error retrieving data from table ""TenderDenominations"": " & _
                ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Returns a typed dataset holding the rows whose ID equals intID, or an empty table when there
    ''' is no such row.
    ''' </summary>
    Friend Shared Function GetDataSet( _
     ByVal scConnection As SqlConnection, _
     ByVal intID As Integer _
     ) As clsDsTenderDenominations

        Try

            ' Define the SQL select command
            Dim strSQL As String = "SELECT [ID], [TenderID], [Description], [Value], [DBTimeStamp] FROM [TenderDenominations] WHERE [ID] = @ID"

            ' Create the command
            Using scmdTemp As New SqlCommand(strSQL, scConnection)
                ' Same 15-second limit as every other query in this class.
                scmdTemp.CommandTimeout = 15

                ' Setup the parameters
                scmdTemp.Parameters.AddWithValue("@ID", intID)

                ' Execute the command
                Using sdaTemp As New SqlDataAdapter(scmdTemp)
                    ' The adapter creates the command's parameter binding from @ID. AddWithValue
                    ' infers the Int SQL type from the Integer argument.
                    Dim dsData As New clsDsTenderDenominations
                    sdaTemp.Fill(dsData, "TenderDenominations")
                    Return dsData
                End Using
            End Using

        Catch ex_thread As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' The error label here is the same as in the other GetDataSet methods.
            Throw New ApplicationException( _
                "clsDbTenderDenominations.GetDataSet: " & _
                "Error retrieving data from table ""TenderDenominations"": " & _
                ex.Message, ex)
        End Try

    End Function

    Friend Shared Function GetDataSetSort( _
     ByVal strOrderBy As String, _
     ByVal scConnection As SqlConnection, _
     ByVal intID As Integer _
     ) As clsDsTenderDenominations

        Try

            ' Define the SQL select command
            Dim strSQL As String = "SELECT [ID], [TenderID], [Description], [Value], [DBTimeStamp] FROM [TenderDenominations] WHERE [ID] = @ID ORDER BY " & strOrderBy

            ' Create the command
            Using scmdTemp As New SqlCommand(strSQL, scConnection)
                ' Fifteen-second limit; a timeout arrives as a wrapped ApplicationException.
                scmdTemp.CommandTimeout = 15

                ' Setup the parameters
                scmdTemp.Parameters.AddWithValue("@ID", intID)

                ' Execute the command
                Using sdaTemp As New SqlDataAdapter(scmdTemp)
                    ' Filled into the dataset's TenderDenominations table exactly as in
                    ' GetDataSet.
                    Dim dsData As New clsDsTenderDenominations
                    sdaTemp.Fill(dsData, "TenderDenominations")
                    Return dsData
                End Using
            End Using

        Catch ex_thread As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbTenderDenominations.GetDataSet: " & _
                "Error retrieving data from table ""TenderDenominations"": " & _
                ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Runs the same query as GetDataSet by ID and returns the same kind of dataset. Only the
    ''' method label in its error message differs.
    ''' </summary>
    Friend Shared Function GetRecord( _
     ByVal scConnection As SqlConnection, _
     ByVal intID As Integer _
     ) As clsDsTenderDenominations

        Try

            ' Define the SQL select command
            Dim strSQL As String = "SELECT [ID], [TenderID], [Description], [Value], [DBTimeStamp] FROM [TenderDenominations] WHERE [ID] = @ID"

            ' Create the command
            Using scmdTemp As New SqlCommand(strSQL, scConnection)
                ' Fifteen-second timeout, as elsewhere.
                scmdTemp.CommandTimeout = 15

                ' Setup the parameters
                scmdTemp.Parameters.AddWithValue("@ID", intID)

                ' Execute the command
                Using sdaTemp As New SqlDataAdapter(scmdTemp)
                    ' An empty table, not Nothing, signals that no row has this ID.
                    Dim dsData As New clsDsTenderDenominations
                    sdaTemp.Fill(dsData, "TenderDenominations")
                    Return dsData
                End Using
            End Using

        Catch ex_thread As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbTenderDenominations.GetRecord: " & _
                "Error retrieving data from table ""TenderDenominations"": " & _
                ex.Message, ex)
        End Try

    End Function

    Friend Shared Function GetRecord( _
     ByVal scConnection As SqlConnection, _
     ByVal ParamArray aspParams() As SqlParameter _
     ) As clsDsTenderDenominations

        Try

            ' Setup the WHERE clause
            Dim lstrWhereElements As New List(Of String)
            ' Parameter names are validated and turned into column names just as in
            ' GetDataSetLikeSort.
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException( _
                    "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' The '@' is trimmed to form the bracketed column name, and the untrimmed name is
                ' kept as the placeholder.
                lstrWhereElements.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            ' Define the SQL select command
            Dim strSQL As String = "SELECT [ID], [TenderID], [Description], [Value], [DBTimeStamp] FROM [TenderDenominations]"
            ' Passing no parameters returns the whole table.
            If (lstrWhereElements.Count > 0) Then strSQL &= " WHERE " & String.Join(" AND ", lstrWhereElements.ToArray)

            ' Create the command
            Using scmdTemp As New SqlCommand(strSQL, scConnection)
                scmdTemp.CommandTimeout = 15
                ' The placeholders in the WHERE text line up with these parameters because both
                ' come from the same names.
                scmdTemp.Parameters.AddRange(aspParams)

                ' Execute the command
                Using sdaTemp As New SqlDataAdapter(scmdTemp)
                    Dim dsData As New clsDsTenderDenominations
                    ' The dataset is returned even when empty.
                    sdaTemp.Fill(dsData, "TenderDenominations")
                    Return dsData
                End Using
            End Using

        Catch ex_thread As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbTenderDenominations.GetRecord: " & _
                "Error retrieving data from table ""TenderDenominations"": " & _
                ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Same filtering as GetDataSetLikeSort, with LIKE for string values, but with no ORDER BY.
    ''' Rows come back in whatever order the server returns them.
    ''' </summary>
    Friend Shared Function GetRecordLike( _
     ByVal scConnection As SqlConnection, _
     ByVal ParamArray aspParams() As SqlParameter _
     ) As clsDsTenderDenominations

        Try

            ' Setup the WHERE clause
            Dim lstrWhereElements As New List(Of String)
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException( _
                    "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' The choice between LIKE and equality depends on the runtime type of each
                ' parameter's value, not on its declared SqlDbType.
                If TypeOf spParam.Value Is String Then
                    lstrWhereElements.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstrWhereElements.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            ' Define the SQL select command
            Dim strSQL As String = "SELECT [ID], [TenderID], [Description], [Value], [DBTimeStamp] FROM [TenderDenominations]"
            ' Conditions are joined with AND, so each added parameter narrows the result.
            If (lstrWhereElements.Count > 0) Then strSQL &= " WHERE " & String.Join(" AND ", lstrWhereElements.ToArray)

            ' Create the command
            Using scmdTemp As New SqlCommand(strSQL, scConnection)
                scmdTemp.CommandTimeout = 15
                ' Parameter objects are handed to the command as they are, with their values and
                ' types unchanged.
                scmdTemp.Parameters.AddRange(aspParams)

                ' Execute the command
                Using sdaTemp As New SqlDataAdapter(scmdTemp)
                    Dim dsData As New clsDsTenderDenominations
                    ' The result is filled into the dataset's TenderDenominations table.
                    sdaTemp.Fill(dsData, "TenderDenominations")
                    Return dsData
                End Using
            End Using

        Catch ex_thread As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbTenderDenominations.GetRecord: " & _
                "Error retrieving data from table ""TenderDenominations"": " & _
                ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Returns the first row the server sends for an unfiltered select of the whole table, or
    ''' Nothing when the table is empty. With no ORDER BY, which row comes first is up to the
    ''' server.
    ''' </summary>
    Friend Shared Function GetDataRow( _
     ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction _
     ) As clsDbTenderDenominations.clsDrTenderDenominations

        ' Starts as Nothing so that an empty result is returned as Nothing instead of raising an
        ' error.
        Dim drData As clsDbTenderDenominations.clsDrTenderDenominations = Nothing

        ' The transaction passed in is attached to the command. SqlClient requires it to belong to
        ' scConnection whenever the connection has a pending transaction.
        Try

            ' Define the SQL select command
            Dim strSQL As String = "SELECT [ID], [TenderID], [Description], [Value], [DBTimeStamp] FROM [TenderDenominations]"

            ' Create the command
            Using scmdTemp As New SqlCommand(strSQL, scConnection, stTransaction)
                ' Fifteen-second timeout, wrapped on expiry like any other failure.
                scmdTemp.CommandTimeout = 15

                ' Execute the command
                Using sdaTemp As New SqlDataAdapter(scmdTemp)
                    ' The rows are loaded into the typed table so that the DirectCast below gets
                    ' clsDrTenderDenominations instances. A row of another type would raise
                    ' InvalidCastException, which the catch wraps.
                    Using dtTemp As New clsDbTenderDenominations.clsDtTenderDenominations
                        ' Fill here is given the table directly, so no table name is needed.
                        sdaTemp.Fill(dtTemp)

                        ' Grab the first row
                        If (dtTemp.Rows.Count > 0) Then
                            ' Only the first row is kept, and any further rows are ignored.
                            drData = DirectCast(dtTemp.Rows(0), clsDbTenderDenominations.clsDrTenderDenominations)
                        End If
                    End Using
                End Using
            End Using

        Catch ex_thread As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbTenderDenominations.GetDataRow: " & _
                "Error retrieving data from table ""TenderDenominations"": " & _
                ex.Message, ex)
        End Try

        ' The return sits after the Try so that both the found row and Nothing reach the caller by
        ' the same path.
        Return drData
    End Function

    ''' <summary>
    ''' Returns the first row matching every parameter by equality, or Nothing when none matches.
    ''' With no parameters it behaves like the unfiltered overload.
    ''' </summary>
    Friend Shared Function GetDataRow( _
     ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, _
     ByVal ParamArray aspParams() As SqlParameter _
     ) As clsDbTenderDenominations.clsDrTenderDenominations

        ' Nothing is the result for an empty match.
        Dim drData As clsDbTenderDenominations.clsDrTenderDenominations = Nothing

        Try

            ' Setup the WHERE clause
            Dim lstrWhereElements As New List(Of String)
            ' A name without a leading '@' stops the method before any SQL runs.
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException( _
                    "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' Each condition compares the column with the same name against its parameter. For
                ' example, @TenderID gives [TenderID] = @TenderID.
                lstrWhereElements.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            ' Define the SQL select command
            Dim strSQL As String = "SELECT [ID], [TenderID], [Description], [Value], [DBTimeStamp] FROM [TenderDenominations]"
            ' No WHERE clause is added when the array is empty.
            If (lstrWhereElements.Count > 0) Then strSQL &= " WHERE " & String.Join(" AND ", lstrWhereElements.ToArray)

            ' Create the command
            Using scmdTemp As New SqlCommand(strSQL, scConnection, stTransaction)
                ' Fifteen-second command timeout.
                scmdTemp.CommandTimeout = 15
                ' Added after the command is built so that the placeholders and parameters come
                ' from the same array.
                scmdTemp.Parameters.AddRange(aspParams)

                ' Execute the command
                Using sdaTemp As New SqlDataAdapter(scmdTemp)
                    Using dtTemp As New clsDbTenderDenominations.clsDtTenderDenominations
                        ' Fill loads every matching row, even though only the first is used below.
                        sdaTemp.Fill(dtTemp)

                        ' Grab the first row
                        If (dtTemp.Rows.Count > 0) Then
                            ' With several matches, the first in server order is taken.
                            drData = DirectCast(dtTemp.Rows(0), clsDbTenderDenominations.clsDrTenderDenominations)
                        End If
                    End Using
                End Using
            End Using

        Catch ex_thread As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbTenderDenominations.GetDataRow: " & _
                "Error retrieving data from table ""TenderDenominations"": " & _
                ex.Message, ex)
        End Try

        ' Returns either the matched row or Nothing.
        Return drData
    End Function

    Friend Shared Function GetDataRowLike( _
     ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, _
     ByVal ParamArray aspParams() As SqlParameter _
     ) As clsDbTenderDenominations.clsDrTenderDenominations

        ' Stays Nothing unless a row is found.
        Dim drData As clsDbTenderDenominations.clsDrTenderDenominations = Nothing

        Try

            ' Setup the WHERE clause
            Dim lstrWhereElements As New List(Of String)
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException( _
                    "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' Only a String value takes LIKE; Nothing and DBNull values take the equality
                ' branch.
                If TypeOf spParam.Value Is String Then
                    lstrWhereElements.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstrWhereElements.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            ' Define the SQL select command
            Dim strSQL As String = "SELECT [ID], [TenderID], [Description], [Value], [DBTimeStamp] FROM [TenderDenominations]"
            ' Conditions are joined with AND; without parameters the query reads the whole table.
            If (lstrWhereElements.Count > 0) Then strSQL &= " WHERE " & String.Join(" AND ", lstrWhereElements.ToArray)

            ' Create the command
            Using scmdTemp As New SqlCommand(strSQL, scConnection, stTransaction)
                ' Fifteen-second timeout.
                scmdTemp.CommandTimeout = 15
                ' These parameters supply the values for both the LIKE and the equality
                ' placeholders.
                scmdTemp.Parameters.AddRange(aspParams)

                ' Execute the command
                Using sdaTemp As New SqlDataAdapter(scmdTemp)
                    Using dtTemp As New clsDbTenderDenominations.clsDtTenderDenominations
                        ' Loads all matches into the typed table.
                        sdaTemp.Fill(dtTemp)

                        ' Grab the first row
                        If (dtTemp.Rows.Count > 0) Then
                            ' Keeps only the first match.
                            drData = DirectCast(dtTemp.Rows(0), clsDbTenderDenominations.clsDrTenderDenominations)
                        End If
                    End Using
                End Using
            End Using

        Catch ex_thread As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbTenderDenominations.GetDataRow: " & _
                "Error retrieving data from table ""TenderDenominations"": " & _
                ex.Message, ex)
        End Try

        ' Returns Nothing when no row matched.
        Return drData
    End Function

    ''' <summary>
    ''' Returns the row whose ID equals intID inside the given transaction, or Nothing when there is
    ''' none.
    ''' </summary>
    Friend Shared Function GetDataRow( _
     ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, _
     ByVal intID As Integer _
     ) As clsDbTenderDenominations.clsDrTenderDenominations

        ' Nothing is returned for a missing ID.
        Dim drData As clsDbTenderDenominations.clsDrTenderDenominations = Nothing

        Try

            ' Define the SQL select command
            Dim strSQL As String = "SELECT [ID], [TenderID], [Description], [Value], [DBTimeStamp] FROM [TenderDenominations] WHERE [ID] = @ID"

            ' Create the command
            Using scmdTemp As New SqlCommand(strSQL, scConnection, stTransaction)
                ' Fifteen-second timeout.
                scmdTemp.CommandTimeout = 15

                ' Setup the parameters
                scmdTemp.Parameters.AddWithValue("@ID", intID)

                ' Execute the command
                Using sdaTemp As New SqlDataAdapter(scmdTemp)
                    Using dtTemp As New clsDbTenderDenominations.clsDtTenderDenominations
                        ' Loads the result of the ID query into a typed table.
                        sdaTemp.Fill(dtTemp)

                        ' Grab the first row
                        If (dtTemp.Rows.Count > 0) Then
                            ' When more than one row carries the ID, the first one returned is
                            ' used.
                            drData = DirectCast(dtTemp.Rows(0), clsDbTenderDenominations.clsDrTenderDenominations)
                        End If
                    End Using
                End Using
            End Using

        Catch ex_thread As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbTenderDenominations.GetDataRow: " & _
                "Error retrieving data from table ""TenderDenominations"": " & _
                ex.Message, ex)
        End Try

        ' Returns the found row or Nothing.
        Return drData
    End Function

    ''' <summary>
    ''' Returns every row of TenderDenominations as a typed table, which is empty when the table has
    ''' no rows.
    ''' </summary>
    Friend Shared Function GetDataTable( _
     ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction _
     ) As clsDbTenderDenominations.clsDtTenderDenominations

        Try

            ' Define the SQL select command
            Dim strSQL As String = "SELECT [ID], [TenderID], [Description], [Value], [DBTimeStamp] FROM [TenderDenominations]"

            ' Create the command
            Using scmdTemp As New SqlCommand(strSQL, scConnection, stTransaction)
                ' Fifteen-second timeout, as elsewhere.
                scmdTemp.CommandTimeout = 15

                ' Execute the command
                Using sdaTemp As New SqlDataAdapter(scmdTemp)
                    ' Declared with Dim rather than Using, unlike the GetDataRow methods. The
                    ' table is handed to the caller intact and becomes the caller's to dispose.
                    Dim dtTemp As New clsDbTenderDenominations.clsDtTenderDenominations
                    sdaTemp.Fill(dtTemp)
                    Return dtTemp
                End Using
            End Using

        Catch ex_thread As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Wraps the failure with the GetDataTable label, keeping the original as
            ' InnerException.
            Throw New ApplicationException( _
                "clsDbTenderDenominations.GetDataTable: " & _
                "Error retrieving data from table ""TenderDenominations"": " & _
                ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Returns every row ordered by strOrderBy, which is appended verbatim and must be valid ORDER
    ''' BY text such as "[TenderID], [Value]".
    ''' </summary>
    Friend Shared Function GetDataTableSort( _
     ByVal strOrderBy As String, _
     ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction _
     ) As clsDbTenderDenominations.clsDtTenderDenominations

        Try

            ' Define the SQL select command
            Dim strSQL As String = "SELECT [ID], [TenderID], [Description], [Value], [DBTimeStamp] FROM [TenderDenominations] ORDER BY " & strOrderBy

            ' Create the command
            Using scmdTemp As New SqlCommand(strSQL, scConnection, stTransaction)
                ' Fifteen-second timeout.
                scmdTemp.CommandTimeout = 15

                ' Execute the command
                Using sdaTemp As New SqlDataAdapter(scmdTemp)
                    ' The table is returned undisposed for the caller to own.
                    Dim dtTemp As New clsDbTenderDenominations.clsDtTenderDenominations
                    sdaTemp.Fill(dtTemp)
                    Return dtTemp
                End Using
            End Using

        Catch ex_thread As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbTenderDenominations.GetDataTable: " & _
                "Error retrieving data from table ""TenderDenominations"": " & _
                ex.Message, ex)
        End Try

    End Function

    Friend Shared Function GetDataTable( _
     ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, _
     ByVal ParamArray aspParams() As SqlParameter _
     ) As clsDbTenderDenominations.clsDtTenderDenominations

        Try

            ' Setup the WHERE clause
            Dim lstrWhereElements As New List(Of String)
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException( _
                    "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' The parameter name without '@' becomes the compared column.
                lstrWhereElements.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            ' Define the SQL select command
            Dim strSQL As String = "SELECT [ID], [TenderID], [Description], [Value], [DBTimeStamp] FROM [TenderDenominations]"
            ' Conditions are joined with AND.
            If (lstrWhereElements.Count > 0) Then strSQL &= " WHERE " & String.Join(" AND ", lstrWhereElements.ToArray)

            ' Create the command
            Using scmdTemp As New SqlCommand(strSQL, scConnection, stTransaction)
                ' Fifteen-second timeout.
                scmdTemp.CommandTimeout = 15
                ' The placeholders and parameters match because both are built from the same
                ' array.
                scmdTemp.Parameters.AddRange(aspParams)

                ' Execute the command
                Using sdaTemp As New SqlDataAdapter(scmdTemp)
                    Dim dtTemp As New clsDbTenderDenominations.clsDtTenderDenominations
                    ' An empty typed table, not Nothing, is returned when no row matches.
                    sdaTemp.Fill(dtTemp)
                    Return dtTemp
                End Using
            End Using

        Catch ex_thread As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbTenderDenominations.GetDataTable: " & _
                "Error retrieving data from table ""TenderDenominations"": " & _
                ex.Message, ex)
        End Try

    End Function

End Class
