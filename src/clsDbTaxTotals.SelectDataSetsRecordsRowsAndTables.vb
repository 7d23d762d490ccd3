Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbTaxTotals

#Region " Retieval Methods "

    ' ----------------------------------------------------------------------
    ' Returns all data in table ordered by a specific column set
    '
    ' Inputs:   scConnection   - SQL connection object.
    '           strOrderBy     - String containing order-by column set.
    '           aspParams      - Array of parameters that specify the data required.
    ' Outputs:  Returns a data set containing the requested data.
    '
    ' Purpose:  Call this method to get an unfiltered data set that can be bound 
    '           to a grid or bound to a data entry form. Filtering can be specified
    '           by adding SQL parameters to filter the required data.
    '
    '   WARNING: Always specify aspParams using ";true;{param=value} not {1=2}", never
    '   "params". Using params results in MS SQL Server raising "Invalid parameter
    '   specification" errors.
    '
    ' Example calling sequence:
    '   clsDbTaxTotals.GetDataSetSort(strOrderBy, scConnection,
    '                         new SqlParameter("@Date", "Finance"));
    '   clsDbTaxTotals.GetDataSetSort(strOrderBy, scConnection);
    '
    '   User function must open SQL connection and keep open until after
    '   retrieval data set has been filled.
    ' ----------------------------------------------------------------------
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, _
                ByVal ParamArray aspParams() As SqlParameter) As clsDsTaxTotals

        Try
            Dim listWhere As New List(Of String)()
            Dim strSQL As String = "SELECT [ID], [Date], [StoreID], [BatchNumber], [TaxID], [Total], [DBTimeStamp] " & _
                                   "FROM [TaxTotals]"

            For Each sp As SqlParameter In aspParams
                ' The column name is taken from the parameter name, so the leading '@' is required
                ' before it is stripped. A name that is not a column of TaxTotals makes the server
                ' reject the query, and that error arrives wrapped below.
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                            "Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If
                ' Trim removes '@' from both ends of the name. For "@StoreID" the condition is
                ' "[StoreID] = @StoreID", so the one name serves as both the column and the
                ' placeholder.
                listWhere.Add("[" & sp.ParameterName.Trim("@"c) & _
                                        "] = " & sp.ParameterName)
            Next

            ' With no parameters there is no WHERE clause and the whole table is returned.
            If listWhere.Count > 0 Then
                ' Conditions are joined with AND, so every filter must hold. "@StoreID" and
                ' "@BatchNumber" give "WHERE [StoreID] = @StoreID AND [BatchNumber] =
                ' @BatchNumber". Passing the same name twice declares one parameter twice, which
                ' the server rejects.
                strSQL = strSQL & " WHERE " & Join(listWhere.ToArray(), " AND ")
            End If
            ' SQL Server cannot take the ORDER BY column list as a parameter, so strOrderBy is
            ' pasted into the SQL text unchanged. The pattern admits only letters, digits,
            ' underscore, whitespace, square brackets, commas and periods. "[StoreID], [Date]
            ' DESC" passes, but text with a quote, semicolon, hyphen or parenthesis is refused. An
            ' empty string also passes the pattern, yet the bare ORDER BY it leaves is rejected by
            ' the server. Nothing makes IsMatch throw. Both cases reach the caller wrapped by the
            ' handler below.
            If Not System.Text.RegularExpressions.Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then
                Throw New ApplicationException("Invalid order-by column set: " & strOrderBy)
            End If
            strSQL = strSQL & " ORDER BY " & strOrderBy

            Using cmdSelect As New SqlCommand(strSQL, scConnection)
                ' Fifteen seconds, half the ADO.NET default of 30. A full-table read or a broad
                ' filter that runs longer fails with a timeout SqlException, which is wrapped
                ' below.
                cmdSelect.CommandTimeout = 15

                ' These are the caller's own SqlParameter objects, now attached to this command's
                ' collection. ADO.NET refuses a parameter that already belongs to another
                ' command's collection, so callers should build fresh parameters for each call
                ' rather than reuse ones passed before.
                cmdSelect.Parameters.AddRange(aspParams)

                Using daAdapter As New SqlDataAdapter(cmdSelect)
                    Dim dsData As New clsDsTaxTotals()
                    ' Fill opens the connection itself when it is closed and closes it again
                    ' afterwards. Rows go to the data set's table named "TaxTotals". If that
                    ' string stops matching the typed table's name, Fill adds a separate table
                    ' under the new name instead.
                    daAdapter.Fill(dsData, "TaxTotals")

                    ' Returning inside the Using blocks disposes the adapter and the command. The
                    ' data set is disconnected from the server and stays usable.
                    Return dsData
                End Using
            End Using
        Catch xptn As System.Threading.ThreadAbortException
            ' Rethrown unwrapped so callers see the abort as itself and not as an
            ' ApplicationException. The runtime re-raises a thread abort at the end of any handler
            ' regardless.
            Throw

        Catch xptn As Exception
            ' Every other error is wrapped again, including the ApplicationExceptions thrown by
            ' the checks above. The original is kept as InnerException and its message is copied
            ' into the new one.
            Throw New System.ApplicationException( _
                 "clsDbTaxTotals.GetDataSet: Error retrieving data from table """ & "TaxTotals" & """: " & xptn.Message, _
                        xptn)
        End Try
    End Function


    ' ----------------------------------------------------------------------
    ' Returns all data for records that match filters.
    '
    ' Inputs:   scConnection   - SQL connection object.
    '           aspParams      - Array of parameters that specify the data required.
    ' Outputs:  Returns a data set containing the requested data.
    '
    ' Purpose:  Call this method to get an unfiltered data set that can be bound 
    '           to a grid or bound to a data entry form. Filtering can be specified
    '           by adding SQL parameters to filter the required data.
    '
    '   WARNING: Always specify aspParams using ";true;{param=value} not {1=2}", never
    '   "params". Using params results in MS SQL Server raising "Invalid parameter
    '   specification" errors.
    '
    ' Example calling sequence:
    '   clsDbTaxTotals.GetDataSetLike(scConnection,
    '                         new SqlParameter("@ID", 1200),
    '   clsDbTaxTotals.GetDataSetLike(scConnection,
    '                         new SqlParameter("@Date", "Finance"));
    '   clsDbTaxTotals.GetDataSetLike(scConnection);
    '
    '   User function must open SQL connection and keep open until after
    '   retrieval data set has been filled.
    ' ----------------------------------------------------------------------
    Friend Shared Function GetDataSetLike(ByVal scConnection As SqlConnection, _
                ByVal ParamArray aspParams() As SqlParameter) As clsDsTaxTotals

        Try
            Dim listWhere As New List(Of String)()
            Dim strSQL As String = "SELECT [ID], [Date], [StoreID], [BatchNumber], [TaxID], [Total], [DBTimeStamp] " & _
                                   "FROM [TaxTotals]"

            ' Same '@' and column-name rules as GetDataSetSort.
            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                            "Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If
                ' The runtime type of Value picks the operator. A String becomes a LIKE pattern in
                ' which % and _ are wildcards, so "1%" matches every value starting with 1. A
                ' literal % or _ must be written as [%] or [_]. Any other type, including DBNull,
                ' is compared with equality, and an equality against NULL matches no row under the
                ' default ANSI_NULLS setting.
                If TypeOf sp.Value Is String Then
                    listWhere.Add("[" & sp.ParameterName.Trim("@"c) & _
                                            "] LIKE " & sp.ParameterName)
                Else
                    listWhere.Add("[" & sp.ParameterName.Trim("@"c) & _
                                            "] = " & sp.ParameterName)
                End If
            Next

            If listWhere.Count > 0 Then
                strSQL = strSQL & " WHERE " & Join(listWhere.ToArray(), " AND ")
            End If

            Using cmdSelect As New SqlCommand(strSQL, scConnection)
                cmdSelect.CommandTimeout = 15

                cmdSelect.Parameters.AddRange(aspParams)

                Using daAdapter As New SqlDataAdapter(cmdSelect)
                    Dim dsData As New clsDsTaxTotals()
                    daAdapter.Fill(dsData, "TaxTotals")

                    Return dsData
                End Using
            End Using
        Catch xptn As System.Threading.ThreadAbortException
            Throw

        Catch xptn As Exception
            Throw New System.ApplicationException( _
                 "clsDbTaxTotals.GetDataSet: Error retrieving data from table """ & _
                        "TaxTotals" & """: " & xptn.Message, xptn)
        End Try
    End Function


    ' ----------------------------------------------------------------------
    ' Returns all data in table ordered by a specific column set
    '
    ' Inputs:   scConnection   - SQL connection object.
    '           strOrderBy     - String containing order-by column set.
    '           aspParams      - Array of parameters that specify the data required.
    ' Outputs:  Returns a data set containing the requested data.
    '
    ' Purpose:  Call this method to get an unfiltered data set that can be bound 
    '           to a grid or bound to a data entry form. Filtering can be specified
    '           by adding SQL parameters to filter the required data.
    '
    '   WARNING: Always specify aspParams using ";true;{param=value} not {1=2}", never
    '   "params". Using params results in MS SQL Server raising "Invalid parameter
    '   specification" errors.
    '
    ' Example calling sequence:
    '   clsDbTaxTotals.GetDataSetLikeSort(strOrderBy, scConnection,
    '                         new SqlParameter("@ID", 1200),
    '   clsDbTaxTotals.GetDataSetLikeSort(strOrderBy, scConnection,
    '                         new SqlParameter("@Date", "Finance"));
    '   clsDbTaxTotals.GetDataSetLikeSort(strOrderBy, scConnection);
    '
    '   User function must open SQL connection and keep open until after
    '   retrieval data set has been filled.
    ' ----------------------------------------------------------------------
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, _
                ByVal ParamArray aspParams() As SqlParameter) As clsDsTaxTotals

        Try
            Dim listWhere As New List(Of String)()
            Dim strSQL As String = "SELECT [ID], [Date], [StoreID], [BatchNumber], [TaxID], [Total], [DBTimeStamp] " & _
                                   "FROM [TaxTotals]"

            ' Same '@' and column-name rules as GetDataSetSort.
            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                            "Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If
                ' String values match as LIKE patterns and all other values by equality, as in
                ' GetDataSetLike.
                If TypeOf sp.Value Is String Then
                    listWhere.Add("[" & sp.ParameterName.Trim("@"c) & _
                                            "] LIKE " & sp.ParameterName)
                Else
                    listWhere.Add("[" & sp.ParameterName.Trim("@"c) & _
                                            "] = " & sp.ParameterName)
                End If
            Next

            If listWhere.Count > 0 Then
                strSQL = strSQL & " WHERE " & Join(listWhere.ToArray(), " AND ")
            End If

            ' Same pattern and limits as in GetDataSetSort. The query has not run at this point,
            ' so checking after the WHERE clause is built changes nothing.
            If Not System.Text.RegularExpressions.Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then
                Throw New ApplicationException("Invalid order-by column set: " & strOrderBy)
            End If
            strSQL = strSQL & " ORDER BY " & strOrderBy

            Using cmdSelect As New SqlCommand(strSQL, scConnection)
                cmdSelect.CommandTimeout = 15

                cmdSelect.Parameters.AddRange(aspParams)

                Using daAdapter As New SqlDataAdapter(cmdSelect)
                    Dim dsData As New clsDsTaxTotals()
                    daAdapter.Fill(dsData, "TaxTotals")

                    Return dsData
                End Using
            End Using
        Catch xptn As System.Threading.ThreadAbortException
            Throw

        Catch xptn As Exception
            Throw New System.ApplicationException( _
                 "clsDbTaxTotals.GetDataSet: Error retrieving data from table """ & _
                        "TaxTotals" & """: " & xptn.Message, xptn)
        End Try
    End Function

    ' ----------------------------------------------------------------------
    ' Returns all data (in 1..n record DataSet) for record that matches filter.
    '
    ' Inputs:   scConnection   - SQL connection object.
    '           intID          - Record ID
    ' Outputs:  Returns a data set containing a record which matches the filter arguments
    '
    ' Purpose:  Call this method to get an unfiltered data set that can be bound
    '           to a grid or bound to a data entry form. Filtering can be specified
    '           by adding SQL parameters to filter the required data.
    '
    '   WARNING: Always specify aspParams using ";true;{param=value} not {1=2}", never
    '   "params". Using params results in MS SQL Server raising "Invalid parameter
    '   specification" errors.
    '
    ' Example calling sequence:
    '   clsDbTaxTotals.GetDataSet(scConnection, intID);
    '
    '   User function must open SQL connection and keep open until after
    '   retrieval data set has been filled.
    ' ----------------------------------------------------------------------
    Friend Shared Function GetDataSet( _
                ByVal scConnection As SqlConnection, _
                ByVal intID As Integer) As clsDsTaxTotals

        Try
            ' An ID with no matching row gives an empty data set, not an error.
            Dim strSQL As String = "SELECT [ID], [Date], [StoreID], [BatchNumber], [TaxID], [Total], [DBTimeStamp] " & _
                                   "FROM [TaxTotals] " & _
                                   "WHERE [ID] = @ID"

            Using cmdSelect As New SqlCommand(strSQL, scConnection)
                cmdSelect.CommandTimeout = 15

                ' AddWithValue infers SqlDbType.Int from the Integer argument.
                cmdSelect.Parameters.AddWithValue("@ID", intID)

                Using daAdapter As New SqlDataAdapter(cmdSelect)
                    Dim dsData As New clsDsTaxTotals()
                    daAdapter.Fill(dsData, "TaxTotals")

                    Return dsData
                End Using
            End Using
        Catch xptn As System.Threading.ThreadAbortException
            Throw

        Catch xptn As Exception
            Throw New System.ApplicationException( _
                 "clsDbTaxTotals.GetDataSet: Error retrieving data from table """ & _
                        "TaxTotals" & """: " & xptn.Message, xptn)
        End Try
    End Function


    ' ----------------------------------------------------------------------
    ' Returns all data (in 1..n record DataSet) for record that matches filter.
    '
    ' Inputs:   scConnection   - SQL connection object.
    '           strOrderBy     - String containing order-by column set.
    '           intID          - Record ID
    ' Outputs:  Returns a data set containing a record which matches the filter arguments
    '
    ' Purpose:  Call this method to get an unfiltered data set that can be bound
    '           to a grid or bound to a data entry form. Filtering can be specified
    '           by adding SQL parameters to filter the required data.
    '
    '   WARNING: Always specify aspParams using ";true;{param=value} not {1=2}", never
    '   "params". Using params results in MS SQL Server raising "Invalid parameter
    '   specification" errors.
    '
    ' Example calling sequence:
    '   clsDbTaxTotals.GetDataSetSort(strOrderBy, scConnection, intID);
    '
    '   User function must open SQL connection and keep open until after
    '   retrieval data set has been filled.
    ' ----------------------------------------------------------------------
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, _
                ByVal intID As Integer) As clsDsTaxTotals

        Try
            ' Checked before the SQL text is built, with the same pattern and limits as the
            ' parameter form of GetDataSetSort.
            If Not System.Text.RegularExpressions.Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then
                Throw New ApplicationException("Invalid order-by column set: " & strOrderBy)
            End If
            Dim strSQL As String = "SELECT [ID], [Date], [StoreID], [BatchNumber], [TaxID], [Total], [DBTimeStamp] " & _
                                   "FROM [TaxTotals] " & _
                                   "WHERE [ID] = @ID ORDER BY " & strOrderBy

            Using cmdSelect As New SqlCommand(strSQL, scConnection)
                cmdSelect.CommandTimeout = 15

                cmdSelect.Parameters.AddWithValue("@ID", intID)

                Using daAdapter As New SqlDataAdapter(cmdSelect)
                    Dim dsData As New clsDsTaxTotals()
                    daAdapter.Fill(dsData, "TaxTotals")

                    Return dsData
                End Using
            End Using
        Catch xptn As System.Threading.ThreadAbortException
            Throw

        Catch xptn As Exception
            Throw New System.ApplicationException( _
                 "clsDbTaxTotals.GetDataSet: Error retrieving data from table """ & _
                        "TaxTotals" & """: " & xptn.Message, xptn)
        End Try
    End Function


    ' ----------------------------------------------------------------------
    ' Gets a data set that holds a unique record in the table.
    '
    ' Inputs:   scConnection   - SQL connection object.
    '           intID          - Unique record identifier.
    ' Outputs:  Returns a data set.
    '
    ' Purpose:  Call this method to get a data set that holds a unique
    '           record in the database table.
    '
    '   User function must open SQL connection and keep open until after
    '   retrieval data set has been filled.
    ' ----------------------------------------------------------------------
    Friend Shared Function GetRecord( _
                ByVal scConnection As SqlConnection, _
                ByVal intID As Integer) As clsDsTaxTotals

        Try
            ' Same query as GetDataSet by ID. An unmatched ID yields an empty data set.
            Dim strSQL As String = "SELECT [ID], [Date], [StoreID], [BatchNumber], [TaxID], [Total], [DBTimeStamp] " & _
                                   "FROM [TaxTotals] " & _
                                   "WHERE [ID] = @ID"

            Using cmdSelect As New SqlCommand(strSQL, scConnection)
                cmdSelect.CommandTimeout = 15

                cmdSelect.Parameters.AddWithValue("@ID", intID)

                Using daAdapter As New SqlDataAdapter(cmdSelect)
                    Dim dsData As New clsDsTaxTotals()
                    daAdapter.Fill(dsData, "TaxTotals")

                    Return dsData
                End Using
            End Using
        Catch xptn As System.Threading.ThreadAbortException
            Throw

        Catch xptn As Exception
            Throw New System.ApplicationException( _
                    "clsDbTaxTotals.GetRecord: Error retrieving data from table """ & _
                        "TaxTotals" & """: " & xptn.Message, xptn)
        End Try
    End Function


    ' ----------------------------------------------------------------------
    ' Gets a data set that holds the records matching the filters.
    '
    ' Inputs:   scConnection   - SQL connection object.
    '           aspParams      - Array of parameters that specify the data required.
    ' Outputs:  Returns a data set.
    '
    ' Purpose:  Call this method to get a data set that holds a unique
    '           record in the database table.
    '
    '   WARNING: Always specify aspParams using ";true;{param=value} not {1=2}", never
    '   "params". Using params results in MS SQL Server raising "Invalid parameter
    '   specification" errors.
    '
    '   User function must open SQL connection and keep open until after
    '   retrieval data set has been filled.
    ' ----------------------------------------------------------------------
    Friend Shared Function GetRecord( _
                ByVal scConnection As SqlConnection, _
                ByVal ParamArray aspParams() As SqlParameter) As clsDsTaxTotals

        Try
            Dim listWhere As New List(Of String)()
            Dim strSQL As String = "SELECT [ID], [Date], [StoreID], [BatchNumber], [TaxID], [Total], [DBTimeStamp] " & _
                                   "FROM [TaxTotals]"

            ' Same equality rules as GetDataSetSort. There is no ORDER BY, so matching rows can
            ' come back in any order, and more than one row can match.
            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                            "Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If
                listWhere.Add("[" & sp.ParameterName.Trim("@"c) & _
                                            "] = " & sp.ParameterName)
            Next

            If listWhere.Count > 0 Then
                strSQL = strSQL & " WHERE " & Join(listWhere.ToArray(), " AND ")
            End If

            Using cmdSelect As New SqlCommand(strSQL, scConnection)
                cmdSelect.CommandTimeout = 15

                cmdSelect.Parameters.AddRange(aspParams)

                Using daAdapter As New SqlDataAdapter(cmdSelect)
                    Dim dsData As New clsDsTaxTotals()
                    daAdapter.Fill(dsData, "TaxTotals")

                    Return dsData
                End Using
            End Using
        Catch xptn As System.Threading.ThreadAbortException
            Throw

        Catch xptn As Exception
            Throw New System.ApplicationException( _
                    "clsDbTaxTotals.GetRecord: Error retrieving data from table """ & _
                        "TaxTotals" & """: " & xptn.Message, xptn)
        End Try
    End Function


    ' ----------------------------------------------------------------------
    ' Gets a data set that holds the records matching the filters.
    '
    ' Inputs:   scConnection   - SQL connection object.
    '           aspParams      - Array of parameters that specify the data required.
    ' Outputs:  Returns a data set.
    '
    ' Purpose:  Call this method to get a data set that holds a unique
    '           record in the database table.
    '
    '   WARNING: Always specify aspParams using ";true;{param=value} not {1=2}", never
    '   "params". Using params results in MS SQL Server raising "Invalid parameter
    '   specification" errors.
    '
    '   User function must open SQL connection and keep open until after
    '   retrieval data set has been filled.
    ' ----------------------------------------------------------------------
    Friend Shared Function GetRecordLike( _
                ByVal scConnection As SqlConnection, _
                ByVal ParamArray aspParams() As SqlParameter) As clsDsTaxTotals

        Try
            Dim listWhere As New List(Of String)()
            Dim strSQL As String = "SELECT [ID], [Date], [StoreID], [BatchNumber], [TaxID], [Total], [DBTimeStamp] " & _
                                   "FROM [TaxTotals]"

            ' Same '@' and column-name rules as GetDataSetSort.
            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                            "Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If
                ' Same LIKE or equality choice as GetDataSetLike, with no ORDER BY on the result.
                If TypeOf sp.Value Is String Then
                    listWhere.Add("[" & sp.ParameterName.Trim("@"c) & _
                                            "] LIKE " & sp.ParameterName)
                Else
                    listWhere.Add("[" & sp.ParameterName.Trim("@"c) & _
                                            "] = " & sp.ParameterName)
                End If
            Next

            If listWhere.Count > 0 Then
                strSQL = strSQL & " WHERE " & Join(listWhere.ToArray(), " AND ")
            End If

            Using cmdSelect As New SqlCommand(strSQL, scConnection)
                cmdSelect.CommandTimeout = 15

                cmdSelect.Parameters.AddRange(aspParams)

                Using daAdapter As New SqlDataAdapter(cmdSelect)
                    Dim dsData As New clsDsTaxTotals()
                    daAdapter.Fill(dsData, "TaxTotals")

                    Return dsData
                End Using
            End Using
        Catch xptn As System.Threading.ThreadAbortException
            Throw

        Catch xptn As Exception
            Throw New System.ApplicationException( _
                    "clsDbTaxTotals.GetRecord: Error retrieving data from table """ & _
                        "TaxTotals" & """: " & xptn.Message, xptn)
        End Try
    End Function

    ' ----------------------------------------------------------------------
    ' Returns the first record in table.
    '
    ' Inputs:   scConnection   - SQL connection object.
    '           stTransaction  - SQL transaction object.
    ' Outputs:  Returns a data row containing the requested data.
    '
    ' Purpose:  Call this method to get an unfiltered data set that can be bound
    '           to a grid or bound to a data entry form.
    '
    ' Example calling sequence:
    '   clsDbTaxTotals.GetDataRow(scConnection, stTransaction);
    '
    '   User function must open SQL connection and keep open until after
    '   retrieval data set has been filled.
    ' ----------------------------------------------------------------------
    Friend Shared Function GetDataRow( _
                ByVal scConnection As SqlConnection, _
                ByVal stTransaction As SqlTransaction) As clsDbTaxTotals.clsDrTaxTotals

        Dim drFound As clsDbTaxTotals.clsDrTaxTotals = Nothing

        Try
            ' Without ORDER BY the server guarantees no row order, so which row counts as first
            ' can differ between calls.
            Dim strSQL As String = "SELECT [ID], [Date], [StoreID], [BatchNumber], [TaxID], [Total], [DBTimeStamp] " & _
                                   "FROM [TaxTotals]"

            ' The command joins stTransaction. While the connection has an open local transaction,
            ' ADO.NET refuses to run a command that is not given that transaction. Nothing is
            ' accepted when no transaction is open.
            Using cmdSelect As New SqlCommand(strSQL, scConnection, stTransaction)
                cmdSelect.CommandTimeout = 15

                Using daAdapter As New SqlDataAdapter(cmdSelect)
                    Using dtFound As New clsDbTaxTotals.clsDtTaxTotals()
                        ' Without a table name, Fill loads the rows straight into dtFound.
                        daAdapter.Fill(dtFound)

                        ' Every row in the table is transferred, but only the first is kept. An
                        ' empty table leaves drFound as Nothing, which callers must check for.
                        If dtFound.Rows.Count > 0 Then
                            drFound = dtFound.Rows(0)
                        End If
                    End Using
                End Using
            End Using
        Catch xptn As System.Threading.ThreadAbortException
            Throw

        Catch xptn As Exception
            Throw New System.ApplicationException( _
                 "clsDbTaxTotals.GetDataRow: Error retrieving data from table """ & _
                        "TaxTotals" & """: " & xptn.Message, xptn)
        End Try

        ' Returned after the Try so the Nothing default reaches callers when no row came back.
        Return drFound
    End Function

    ' ----------------------------------------------------------------------
    ' Returns all data in table (in a 1 record data table) for record that matches filter.
    '
    ' Inputs:   scConnection   - SQL connection object.
    '           stTransaction  - SQL transaction object.
    '           aspParams      - Array of parameters that specify the data required.
    ' Outputs:  Returns a data row containing the requested data.
    '
    ' Purpose:  Call this method to get an unfiltered data set that can be bound
    '           to a grid or bound to a data entry form. Filtering can be specified
    '           by adding SQL parameters to filter the required data.
    '
    '   WARNING: Always specify aspParams using ";true;{param=value} not {1=2}", never
    '   "params". Using params results in MS SQL Server raising "Invalid parameter
    '   specification" errors.
    '
    ' Example calling sequence:
    '   clsDbTaxTotals.GetDataRow(scConnection, stTransaction, new SqlParameter("@StoreID", intStoreId));
    '
    '   User function must open SQL connection and keep open until after
    '   retrieval data set has been filled.
    ' ----------------------------------------------------------------------
    Friend Shared Function GetDataRow( _
                ByVal scConnection As SqlConnection, _
                ByVal stTransaction As SqlTransaction, _
                ByVal ParamArray aspParams() As SqlParameter) As clsDbTaxTotals.clsDrTaxTotals

        Dim drFound As clsDbTaxTotals.clsDrTaxTotals = Nothing

        Try
            Dim listWhere As New List(Of String)()
            Dim strSQL As String = "SELECT [ID], [Date], [StoreID], [BatchNumber], [TaxID], [Total], [DBTimeStamp] " & _
                                   "FROM [TaxTotals]"

            ' Same equality rules as GetDataSetSort, including the required '@' prefix and the
            ' column name taken from the parameter name.
            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                            "Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If
                listWhere.Add("[" & sp.ParameterName.Trim("@"c) & _
                                        "] = " & sp.ParameterName)
            Next

            If listWhere.Count > 0 Then
                strSQL = strSQL & " WHERE " & Join(listWhere.ToArray(), " AND ")
            End If

            Using cmdSelect As New SqlCommand(strSQL, scConnection, stTransaction)
                cmdSelect.CommandTimeout = 15

                cmdSelect.Parameters.AddRange(aspParams)

                Using daAdapter As New SqlDataAdapter(cmdSelect)
                    Using dtFound As New clsDbTaxTotals.clsDtTaxTotals()
                        daAdapter.Fill(dtFound)

                        If dtFound.Rows.Count > 0 Then
                            ' When several rows match the filters only the first is returned, and
                            ' with no ORDER BY which one is not fixed.
                            drFound = dtFound.Rows(0)
                        End If
                    End Using
                End Using
            End Using
        Catch xptn As System.Threading.ThreadAbortException
            Throw

        Catch xptn As Exception
            Throw New System.ApplicationException( _
                 "clsDbTaxTotals.GetDataRow: Error retrieving data from table """ & _
                        "TaxTotals" & """: " & xptn.Message, xptn)
        End Try

        Return drFound
    End Function


    ' ----------------------------------------------------------------------
    ' Returns all data in table (in a 1 record data table) for record that matches filter.
    '
    ' Inputs:   scConnection   - SQL connection object.
    '           stTransaction  - SQL transaction object.
    '           aspParams      - Array of parameters that specify the data required.
    ' Outputs:  Returns a data row containing the requested data.
    '
    ' Purpose:  Call this method to get an unfiltered data set that can be bound
    '           to a grid or bound to a data entry form. Filtering can be specified
    '           by adding SQL parameters to filter the required data.
    '
    '   WARNING: Always specify aspParams using ";true;{param=value} not {1=2}", never
    '   "params". Using params results in MS SQL Server raising "Invalid parameter
    '   specification" errors.
    '
    ' Example calling sequence:
    '   clsDbTaxTotals.GetDataRowLike(scConnection, stTransaction, new SqlParameter("@StoreID", intStoreId));
    '
    '   User function must open SQL connection and keep open until after
    '   retrieval data set has been filled.
    ' ----------------------------------------------------------------------
    Friend Shared Function GetDataRowLike( _
                ByVal scConnection As SqlConnection, _
                ByVal stTransaction As SqlTransaction, _
                ByVal ParamArray aspParams() As SqlParameter) As clsDbTaxTotals.clsDrTaxTotals

        Dim drFound As clsDbTaxTotals.clsDrTaxTotals = Nothing

        Try
            Dim listWhere As New List(Of String)()
            Dim strSQL As String = "SELECT [ID], [Date], [StoreID], [BatchNumber], [TaxID], [Total], [DBTimeStamp] " & _
                                   "FROM [TaxTotals]"

            ' Same '@' and column-name rules as GetDataSetSort.
            For Each sp As SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                            "Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                End If
                ' Same choice as GetDataSetLike: string values match as LIKE patterns, all other
                ' values by equality.
                If TypeOf sp.Value Is String Then
                    listWhere.Add("[" & sp.ParameterName.Trim("@"c) & _
                                            "] LIKE " & sp.ParameterName)
                Else
                    listWhere.Add("[" & sp.ParameterName.Trim("@"c) & _
                                            "] = " & sp.ParameterName)
                End If
            Next

            If listWhere.Count > 0 Then
                strSQL = strSQL & " WHERE " & Join(listWhere.ToArray(), " AND ")
            End If

            Using cmdSelect As New SqlCommand(strSQL, scConnection, stTransaction)
                cmdSelect.CommandTimeout = 15

                cmdSelect.Parameters.AddRange(aspParams)

                Using daAdapter As New SqlDataAdapter(cmdSelect)
                    Using dtFound As New clsDbTaxTotals.clsDtTaxTotals()
                        daAdapter.Fill(dtFound)

                        If dtFound.Rows.Count > 0 Then
                            ' Only the first matching row is returned, and its choice is not fixed
                            ' because there is no ORDER BY.
                            drFound = dtFound.Rows(0)
                        End If
                    End Using
                End Using
            End Using
        Catch xptn As System.Threading.ThreadAbortException
            Throw

        Catch xptn As Exception
            Throw New System.ApplicationException( _
                 "clsDbTaxTotals.GetDataRow: Error retrieving data from table """ & _
                        "TaxTotals" & """: " & xptn.Message, xptn)
        End Try

        Return drFound
    End Function


    ' ----------------------------------------------------------------------
    ' Returns all data in table (in a 1 record data table) for record that matches filter.
    '
    ' Inputs:   scConnection   - SQL connection object.
    '           stTransaction  - SQL transaction object.
    '           intID          - Record ID
    ' Outputs:  Returns a data row containing the requested data.
    '
    ' Purpose:  Call this method to get an unfiltered data set that can be bound
    '           to a grid or bound to a data entry form.
    '
    ' Example calling sequence:
    '   clsDbTaxTotals.GetDataRow(scConnection, stTransaction, intID);
    '
    '   User function must open SQL connection and keep open until after
    '   retrieval data set has been filled.
    ' ----------------------------------------------------------------------
    Friend Shared Function GetDataRow( _
                ByVal scConnection As SqlConnection, _
                ByVal stTransaction As SqlTransaction, _
                ByVal intID As Integer) As clsDbTaxTotals.clsDrTaxTotals

        Dim drFound As clsDbTaxTotals.clsDrTaxTotals = Nothing

        Try
            Dim strSQL As String = "SELECT [ID], [Date], [StoreID], [BatchNumber], [TaxID], [Total], [DBTimeStamp] " & _
                                   "FROM [TaxTotals] " & _
                                   "WHERE [ID] = @ID"

            Using cmdSelect As New SqlCommand(strSQL, scConnection, stTransaction)
                cmdSelect.CommandTimeout = 15

                ' Only the ID filters here. If no row carries that ID the table is empty and the
                ' method returns Nothing.
                cmdSelect.Parameters.AddWithValue("@ID", intID)
                Using daAdapter As New SqlDataAdapter(cmdSelect)
                    Using dtFound As New clsDbTaxTotals.clsDtTaxTotals()
                        daAdapter.Fill(dtFound)

                        If dtFound.Rows.Count > 0 Then
                            drFound = dtFound.Rows(0)
                        End If
                    End Using
                End Using
            End Using
        Catch xptn As System.Threading.ThreadAbortException
            Throw

        Catch xptn As Exception
            Throw New System.ApplicationException( _
                 "clsDbTaxTotals.GetDataRow: Error retrieving data from table """ & _
                        "TaxTotals" & """: " & xptn.Message, xptn)
        End Try

        Return drFound
    End Function

    ' ----------------------------------------------------------------------
    ' Returns all data in table (in a data table).
    '
    ' Inputs:   scConnection   - SQL connection object.
    '           stTransaction  - SQL transaction object.
    ' Outputs:  Returns a data table containing the requested data.
    '
    ' Purpose:  Call this method to get an unfiltered data table that can be bound
    '           to a grid or bound to a data entry form.
    '
    ' Example calling sequence:
    '   clsDbTaxTotals.GetDataTable(scConnection, stTransaction);
    '
    '   User function must open SQL connection and keep open until after
    '   retrieval data set has been filled.
    ' ----------------------------------------------------------------------
    Friend Shared Function GetDataTable( _
                ByVal scConnection As SqlConnection, _
                ByVal stTransaction As SqlTransaction) As clsDbTaxTotals.clsDtTaxTotals

        Try
            ' Whole table, no filter and no ORDER BY, so row order is not fixed between calls.
            Dim strSQL As String = "SELECT [ID], [Date], [StoreID], [BatchNumber], [TaxID], [Total], [DBTimeStamp] " & _
                                   "FROM [TaxTotals]"

            Using cmdSelect As New SqlCommand(strSQL, scConnection, stTransaction)
                cmdSelect.CommandTimeout = 15

                Using daAdapter As New SqlDataAdapter(cmdSelect)
                    ' Not in a Using block because the returned table passes to the caller, who
                    ' then owns it.
                    Dim dtFound As New clsDbTaxTotals.clsDtTaxTotals()
                    daAdapter.Fill(dtFound)

                    Return dtFound
                End Using
            End Using
        Catch xptn As System.Threading.ThreadAbortException
            Throw

        Catch xptn As Exception
            Throw New System.ApplicationException( _
                 "clsDbTaxTotals.GetDataTable: Error retrieving data from table """ & _
                        "TaxTotals" & """: " & xptn.Message, xptn)
        End Try
    End Function

#End Region


End Class
