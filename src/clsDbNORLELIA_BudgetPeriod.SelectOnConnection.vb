' Reads rows of the NORLELIA_BudgetPeriod table over a caller-supplied SqlConnection into either a
' clsDtNORLELIA_BudgetPeriod data table or a clsDsNORLELIA_BudgetPeriod data set. Every method
' starts from the same six-column SELECT. It may add a WHERE clause built from the names of the
' SqlParameter arguments and an ORDER BY clause from a caller string, then runs the query through
' a SqlDataAdapter with a 15-second timeout. The Like variants switch string-valued filters from
' equality to LIKE, and the Sort variants append the ordering text. The methods share no state,
' and any exception raised inside them other than a thread abort reaches the caller as an
' ApplicationException wrapping the original.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbNORLELIA_BudgetPeriod

#Region " SELECT Methods "

    ''' <summary>
    ''' Returns the rows matching every parameter, ordered by strOrderBy. Each parameter is both
    ''' filter and column reference: its name without the '@' names the column it is compared to
    ''' with '='.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtNORLELIA_BudgetPeriod
        Try
            ' Collects one condition per parameter, in the order the parameters were passed.
            Dim lstWhere As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [EFTType], [BGID], [BudgetPeriod], [LastUpdated], [DBTimeStamp] FROM [NORLELIA_BudgetPeriod]"
            For Each spParam As SqlParameter In aspParams
                ' The '@' is required because the column name is derived by stripping it. A name
                ' such as "BGID" throws here, and because the throw is inside the Try, the caller
                ' receives it wrapped by the generic Catch below, with this message appended to
                ' the outer text.
                If spParam.ParameterName.StartsWith("@") = False Then _
                 Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' Trim removes '@' from both ends, so "@BGID" yields "[BGID] = @BGID". Parameter
                ' names must therefore match column names exactly apart from the prefix.
                lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            ' With no parameters the WHERE clause is left out and every row of the table is
            ' returned.
            If lstWhere.Count > 0 Then
                ' Conditions are joined with AND, so parameters @BGID and @EFTType give "WHERE
                ' [BGID] = @BGID AND [EFTType] = @EFTType".
                strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If
            ' strOrderBy is appended exactly as given, so it must be complete ORDER BY text such
            ' as "[BudgetPeriod] DESC". An empty string leaves a bare ORDER BY, which the server
            ' rejects; that error then surfaces as the wrapped ApplicationException.
            strSQL &= " ORDER BY " & strOrderBy

            Using scCommand As New SqlCommand(strSQL, scConnection)
                ' Timeout in seconds. A query that runs longer fails with a SqlException, which is
                ' wrapped below like any other error.
                scCommand.CommandTimeout = 15
                ' The same SqlParameter objects are attached here, so their names match the
                ' placeholders written into the SQL above. A SqlParameter can belong to only one
                ' parameter collection at a time, so callers should pass fresh instances to each
                ' call.
                scCommand.Parameters.AddRange(aspParams)
                Using sdaDataAdapter As New SqlDataAdapter(scCommand)
                    Dim dtReturn As New clsDtNORLELIA_BudgetPeriod
                    ' Fill opens the connection if it is closed and closes it again afterwards. An
                    ' already open connection is left open, so the caller keeps ownership of it.
                    sdaDataAdapter.Fill(dtReturn)
                    ' Returning inside the Using blocks still disposes the adapter and the
                    ' command.
                    Return dtReturn
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' A thread abort is rethrown unchanged so that the wrapping below does not turn it
            ' into a data error.
            Throw
        Catch ex As Exception
            ' Other errors become an ApplicationException carrying the original as InnerException.
            ' The same method label appears in the other data-table methods of this file.
            Throw New ApplicationException( _
              "clsDbNORLELIA_BudgetPeriod.GetDataTable: Error retrieving data from table ""NORLELIA_BudgetPeriod"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Unsorted data-table query in which string-valued parameters are matched with LIKE. The
    ''' caller's value must carry any wildcards: "Q%" matches values beginning with Q, while "Q"
    ''' alone matches only the exact text Q.
    ''' </summary>
    Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtNORLELIA_BudgetPeriod
        Try
            Dim lstWhere As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [EFTType], [BGID], [BudgetPeriod], [LastUpdated], [DBTimeStamp] FROM [NORLELIA_BudgetPeriod]"
            For Each spParam As SqlParameter In aspParams
                If spParam.ParameterName.StartsWith("@") = False Then _
                 Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' The operator is chosen from the runtime type of Value, not from SqlDbType. A
                ' parameter declared NVarChar whose Value is Nothing or DBNull still gets '=', as
                ' does any numeric or date value.
                If TypeOf spParam.Value Is String Then
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If lstWhere.Count > 0 Then
                ' Mixed filters combine under AND, for example "[BudgetPeriod] LIKE @BudgetPeriod
                ' AND [BGID] = @BGID" for one string parameter and one integer parameter.
                strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                ' Values are sent as parameters, so a LIKE pattern reaches the server as data and
                ' only its wildcard characters affect matching.
                scCommand.Parameters.AddRange(aspParams)
                Using sdaDataAdapter As New SqlDataAdapter(scCommand)
                    Dim dtReturn As New clsDtNORLELIA_BudgetPeriod
                    sdaDataAdapter.Fill(dtReturn)
                    Return dtReturn
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
              "clsDbNORLELIA_BudgetPeriod.GetDataTable: Error retrieving data from table ""NORLELIA_BudgetPeriod"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Combines the LIKE-or-equality filter of GetDataTableLike with the ordering of
    ''' GetDataTableSort.
    ''' </summary>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtNORLELIA_BudgetPeriod
        Try
            Dim lstWhere As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [EFTType], [BGID], [BudgetPeriod], [LastUpdated], [DBTimeStamp] FROM [NORLELIA_BudgetPeriod]"
            For Each spParam As SqlParameter In aspParams
                If spParam.ParameterName.StartsWith("@") = False Then _
                 Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                If TypeOf spParam.Value Is String Then
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If lstWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If
            ' Appended after the WHERE clause, which SQL requires. strOrderBy is inserted as
            ' written.
            strSQL &= " ORDER BY " & strOrderBy

            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using sdaDataAdapter As New SqlDataAdapter(scCommand)
                    Dim dtReturn As New clsDtNORLELIA_BudgetPeriod
                    ' A query matching nothing still returns an empty table rather than Nothing.
                    sdaDataAdapter.Fill(dtReturn)
                    Return dtReturn
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
              "clsDbNORLELIA_BudgetPeriod.GetDataTable: Error retrieving data from table ""NORLELIA_BudgetPeriod"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Loads the whole table, unfiltered and unordered, into a new data set. It runs the same query
    ''' as the one-argument GetRecord.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection) As clsDsNORLELIA_BudgetPeriod
        Try
            Dim SQL As String = "SELECT [ID], [EFTType], [BGID], [BudgetPeriod], [LastUpdated], [DBTimeStamp] FROM [NORLELIA_BudgetPeriod]"
            Using scCommand As New SqlCommand(SQL, scConnection)
                scCommand.CommandTimeout = 15
                Using sdaDataAdapter As New SqlDataAdapter(scCommand)
                    Dim dsReturn As New clsDsNORLELIA_BudgetPeriod
                    ' Fill targets the table named NORLELIA_BudgetPeriod, so the rows land in the
                    ' data set's table of that name, which is created if the data set has none.
                    sdaDataAdapter.Fill(dsReturn, "NORLELIA_BudgetPeriod")
                    Return dsReturn
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
              "clsDbNORLELIA_BudgetPeriod.GetDataSet: Error retrieving data from table ""NORLELIA_BudgetPeriod"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Whole table into a data set, ordered by strOrderBy and with no filter.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDsNORLELIA_BudgetPeriod
        Try
            ' Here ORDER BY follows FROM directly, since there is no WHERE clause to place before
            ' it.
            Dim SQL As String = "SELECT [ID], [EFTType], [BGID], [BudgetPeriod], [LastUpdated], [DBTimeStamp] FROM [NORLELIA_BudgetPeriod]" & _
             " ORDER BY " & strOrderBy
            Using scCommand As New SqlCommand(SQL, scConnection)
                scCommand.CommandTimeout = 15
                Using sdaDataAdapter As New SqlDataAdapter(scCommand)
                    Dim dsReturn As New clsDsNORLELIA_BudgetPeriod
                    sdaDataAdapter.Fill(dsReturn, "NORLELIA_BudgetPeriod")
                    Return dsReturn
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
              "clsDbNORLELIA_BudgetPeriod.GetDataSet: Error retrieving data from table ""NORLELIA_BudgetPeriod"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Equality-filtered data-set overload, built the same way as GetDataTableSort but without
    ''' sorting. An empty parameter array produces the same unfiltered query as the one-argument
    ''' GetDataSet.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsNORLELIA_BudgetPeriod
        Try
            Dim lstWhere As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [EFTType], [BGID], [BudgetPeriod], [LastUpdated], [DBTimeStamp] FROM [NORLELIA_BudgetPeriod]"
            For Each spParam As SqlParameter In aspParams
                If spParam.ParameterName.StartsWith("@") = False Then _
                 Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' Same derivation as above: "@EFTType" becomes "[EFTType] = @EFTType".
                lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If lstWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using sdaDataAdapter As New SqlDataAdapter(scCommand)
                    Dim dsReturn As New clsDsNORLELIA_BudgetPeriod
                    ' Rows go into the data set's NORLELIA_BudgetPeriod table, as in the
                    ' unfiltered overload.
                    sdaDataAdapter.Fill(dsReturn, "NORLELIA_BudgetPeriod")
                    Return dsReturn
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
              "clsDbNORLELIA_BudgetPeriod.GetDataSet: Error retrieving data from table ""NORLELIA_BudgetPeriod"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Equality filter plus ordering, returned as a data set. Parameters are checked and turned
    ''' into conditions before ORDER BY is appended.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsNORLELIA_BudgetPeriod
        Try
            Dim lstWhere As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [EFTType], [BGID], [BudgetPeriod], [LastUpdated], [DBTimeStamp] FROM [NORLELIA_BudgetPeriod]"
            For Each spParam As SqlParameter In aspParams
                If spParam.ParameterName.StartsWith("@") = False Then _
                 Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If lstWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If
            ' Ordering comes after the filter, so the sort applies only to the matching rows.
            strSQL &= " ORDER BY " & strOrderBy

            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using sdaDataAdapter As New SqlDataAdapter(scCommand)
                    Dim dsReturn As New clsDsNORLELIA_BudgetPeriod
                    sdaDataAdapter.Fill(dsReturn, "NORLELIA_BudgetPeriod")
                    Return dsReturn
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
              "clsDbNORLELIA_BudgetPeriod.GetDataSet: Error retrieving data from table ""NORLELIA_BudgetPeriod"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Data-set counterpart of GetDataTableLike: string values use LIKE, and all other values,
    ''' including DBNull, use '='.
    ''' </summary>
    Friend Shared Function GetDataSetLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsNORLELIA_BudgetPeriod
        Try
            Dim lstWhere As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [EFTType], [BGID], [BudgetPeriod], [LastUpdated], [DBTimeStamp] FROM [NORLELIA_BudgetPeriod]"
            For Each spParam As SqlParameter In aspParams
                If spParam.ParameterName.StartsWith("@") = False Then _
                 Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' The same type test as in GetDataTableLike decides between LIKE and '=' for each
                ' parameter on its own.
                If TypeOf spParam.Value Is String Then
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If lstWhere.Count > 0 Then
                ' With no parameters this returns every row, exactly as the one-argument
                ' GetDataSet does.
                strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using sdaDataAdapter As New SqlDataAdapter(scCommand)
                    Dim dsReturn As New clsDsNORLELIA_BudgetPeriod
                    sdaDataAdapter.Fill(dsReturn, "NORLELIA_BudgetPeriod")
                    Return dsReturn
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
              "clsDbNORLELIA_BudgetPeriod.GetDataSet: Error retrieving data from table ""NORLELIA_BudgetPeriod"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Data-set counterpart of GetDataTableLikeSort, combining the LIKE-or-equality filter with
    ''' caller-supplied ordering.
    ''' </summary>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsNORLELIA_BudgetPeriod
        Try
            Dim lstWhere As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [EFTType], [BGID], [BudgetPeriod], [LastUpdated], [DBTimeStamp] FROM [NORLELIA_BudgetPeriod]"
            For Each spParam As SqlParameter In aspParams
                If spParam.ParameterName.StartsWith("@") = False Then _
                 Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                If TypeOf spParam.Value Is String Then
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If lstWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If
            ' strOrderBy is not validated here. Its text becomes part of the statement as written,
            ' so only fixed column lists should be passed.
            strSQL &= " ORDER BY " & strOrderBy

            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using sdaDataAdapter As New SqlDataAdapter(scCommand)
                    Dim dsReturn As New clsDsNORLELIA_BudgetPeriod
                    sdaDataAdapter.Fill(dsReturn, "NORLELIA_BudgetPeriod")
                    ' The return value is never Nothing: an empty match yields a data set whose
                    ' table holds no rows.
                    Return dsReturn
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
              "clsDbNORLELIA_BudgetPeriod.GetDataSet: Error retrieving data from table ""NORLELIA_BudgetPeriod"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' With no filter it fills every row of the table, like the one-argument GetDataSet; only the
    ''' label in its error message differs.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal scConnection As SqlConnection) As clsDsNORLELIA_BudgetPeriod
        Try
            Dim strSQL As String = "SELECT [ID], [EFTType], [BGID], [BudgetPeriod], [LastUpdated], [DBTimeStamp] FROM [NORLELIA_BudgetPeriod]"
            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                Using sdaDataAdapter As New SqlDataAdapter(scCommand)
                    Dim dsReturn As New clsDsNORLELIA_BudgetPeriod
                    ' Callers expecting a single record must check the row count themselves, since
                    ' nothing here limits it.
                    sdaDataAdapter.Fill(dsReturn, "NORLELIA_BudgetPeriod")
                    Return dsReturn
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
              "clsDbNORLELIA_BudgetPeriod.GetRecord: Error retrieving data from table ""NORLELIA_BudgetPeriod"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Same equality filter as the filtered GetDataSet. Nothing limits the result to one row: it
    ''' holds as many rows as match all the conditions, possibly none.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDsNORLELIA_BudgetPeriod
        Try
            Dim lstWhere As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [EFTType], [BGID], [BudgetPeriod], [LastUpdated], [DBTimeStamp] FROM [NORLELIA_BudgetPeriod]"
            For Each spParam As SqlParameter In aspParams
                If spParam.ParameterName.StartsWith("@") = False Then _
                 Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' A filter on "@ID" becomes "[ID] = @ID". The number of rows returned depends only
                ' on how many match in the table.
                lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If lstWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            Using scCommand As New SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using sdaDataAdapter As New SqlDataAdapter(scCommand)
                    Dim dsReturn As New clsDsNORLELIA_BudgetPeriod
                    sdaDataAdapter.Fill(dsReturn, "NORLELIA_BudgetPeriod")
                    ' A query matching nothing still returns the data set rather than Nothing, so
                    ' callers should check the table's row count before reading a record.
                    Return dsReturn
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Errors, including a missing '@' prefix, are wrapped with this method's label and the
            ' original kept as InnerException.
            Throw New ApplicationException( _
              "clsDbNORLELIA_BudgetPeriod.GetRecord: Error retrieving data from table ""NORLELIA_BudgetPeriod"": " & ex.Message, ex)
        End Try
    End Function

#End Region

End Class
