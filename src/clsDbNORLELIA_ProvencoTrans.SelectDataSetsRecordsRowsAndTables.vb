' Read-only queries against the table NORLELIA_ProvencoTrans, always selecting the same five
' columns and returning the results as the typed dataset, table or row classes. Functions that
' take no connection open their own from modDeclarations.Settings.RmsConnectionString and return a
' filled clsDsNORLELIA_ProvencoTrans; functions that take an SqlConnection run on the caller's
' connection and return a clsDtNORLELIA_ProvencoTrans or its first clsDrNORLELIA_ProvencoTrans.
' Filters come from the SqlParameter names: the name minus its "@" becomes the column, and the
' conditions are joined with AND. The "Like" variants use LIKE for String values and "="
' otherwise. Every failure except a thread abort is rethrown as an ApplicationException with the
' original as inner exception.
Option Explicit On
Option Strict On

Partial Friend NotInheritable Class clsDbNORLELIA_ProvencoTrans

    ''' <summary>
    ''' Returns every matching row in a new dataset, using its own connection. Each parameter
    ''' filters one column: String values are matched with LIKE, so wildcards in the value apply,
    ''' and all other values are matched with "=".
    ''' </summary>
    Friend Shared Function GetDataSetLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsNORLELIA_ProvencoTrans

        Try

            ' Collects one condition per parameter, in the order the parameters were passed. The
            ' conditions are later joined with " AND ", so a row must satisfy all of them.
            Dim lstWhere As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [ProvencoTransNo], [RMSTransactionNo], [RctData], [ProFlag] FROM [NORLELIA_ProvencoTrans]"

            'LIKE parameters
            For Each sp As SqlClient.SqlParameter In aspParams
                ' The column name is derived from the parameter name, so a name without "@" could
                ' not serve both as column and placeholder; it is rejected before any SQL is run.
                If Not sp.ParameterName.StartsWith("@") Then _
                 Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                ' Example: @ProvencoTransNo = "12%" and @ProFlag = 1 give "WHERE [ProvencoTransNo]
                ' LIKE @ProvencoTransNo AND [ProFlag] = @ProFlag". A DBNull or Nothing value is
                ' not a String, so it takes the "=" branch.
                If TypeOf sp.Value Is String Then
                    lstWhere.Add("[" + sp.ParameterName.Trim("@"c) + "] LIKE " & sp.ParameterName)
                Else
                    lstWhere.Add("[" + sp.ParameterName.Trim("@"c) + "] = " & sp.ParameterName)
                End If
            Next
            ' With no parameters no WHERE clause is added, and the whole table is returned.
            If lstWhere.Count > 0 Then _
             strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")

            ' The connection is created and owned here, so the Using block closes it even when the
            ' fill throws.
            Using scCmd As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                scCmd.Open()
                Using cmdTemp As New SqlClient.SqlCommand(strSQL, scCmd)
                    ' The timeout is in seconds and applies to this one query.
                    cmdTemp.CommandTimeout = 15
                    ' The same parameter objects whose names built the WHERE clause supply the
                    ' values, so each placeholder in the text has a matching value.
                    cmdTemp.Parameters.AddRange(aspParams)
                    Using daTemp As New SqlClient.SqlDataAdapter(cmdTemp)
                        ' The result is assigned to the function name, so this dataset is what the
                        ' function returns once the Using blocks end.
                        GetDataSetLike = New clsDsNORLELIA_ProvencoTrans()
                        daTemp.Fill(GetDataSetLike, "NORLELIA_ProvencoTrans")
                    End Using
                End Using
                scCmd.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            ' A thread abort is caught first and rethrown unchanged, so the general handler below
            ' does not wrap it.
            Throw
        Catch ex As Exception
            ' Wraps any other error, including the missing "@" error thrown above, keeping the
            ' original as InnerException so its stack trace survives.
            Throw New ApplicationException("clsDbNORLELIA_ProvencoTrans.GetDataSet: Error retrieving data from table ""NORLELIA_ProvencoTrans"": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Same filtering as GetDataSetLike, with an ORDER BY clause appended after the WHERE clause.
    ''' </summary>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsNORLELIA_ProvencoTrans

        Try

            Dim lstWhere As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [ProvencoTransNo], [RMSTransactionNo], [RctData], [ProFlag] FROM [NORLELIA_ProvencoTrans]"

            'LIKE parameters
            For Each sp As SqlClient.SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then _
                 Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                If TypeOf sp.Value Is String Then
                    lstWhere.Add("[" + sp.ParameterName.Trim("@"c) + "] LIKE " & sp.ParameterName)
                Else
                    lstWhere.Add("[" + sp.ParameterName.Trim("@"c) + "] = " & sp.ParameterName)
                End If
            Next
            If lstWhere.Count > 0 Then _
             strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")

            ' strOrderBy is inserted into the SQL text as given, for example "[ID] DESC". An empty
            ' string leaves " ORDER BY " with nothing after it, which the server rejects; that
            ' error arrives wrapped by the handler below.
            strSQL &= " ORDER BY " & strOrderBy

            Using scCmd As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                scCmd.Open()
                Using cmdTemp As New SqlClient.SqlCommand(strSQL, scCmd)
                    cmdTemp.CommandTimeout = 15
                    cmdTemp.Parameters.AddRange(aspParams)
                    Using daTemp As New SqlClient.SqlDataAdapter(cmdTemp)
                        GetDataSetLikeSort = New clsDsNORLELIA_ProvencoTrans()
                        daTemp.Fill(GetDataSetLikeSort, "NORLELIA_ProvencoTrans")
                    End Using
                End Using
                scCmd.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbNORLELIA_ProvencoTrans.GetDataSet: Error retrieving data from table ""NORLELIA_ProvencoTrans"": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Loads the whole table, unfiltered, into a new dataset using its own connection.
    ''' </summary>
    Friend Shared Function GetRecord() As clsDsNORLELIA_ProvencoTrans

        Try

            Dim strSQL As String = "SELECT [ID], [ProvencoTransNo], [RMSTransactionNo], [RctData], [ProFlag] FROM [NORLELIA_ProvencoTrans]"

            Using scCmd As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                scCmd.Open()
                Using cmdTemp As New SqlClient.SqlCommand(strSQL, scCmd)
                    cmdTemp.CommandTimeout = 15
                    Using daTemp As New SqlClient.SqlDataAdapter(cmdTemp)
                        GetRecord = New clsDsNORLELIA_ProvencoTrans()
                        daTemp.Fill(GetRecord, "NORLELIA_ProvencoTrans")
                    End Using
                End Using
                scCmd.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbNORLELIA_ProvencoTrans.GetRecord: Error retrieving data from table ""NORLELIA_ProvencoTrans"": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Filters on exact equality only: unlike the Like variants, a String value is also compared
    ''' with "=", so wildcard characters in it are matched literally.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsNORLELIA_ProvencoTrans

        Try

            Dim lstWhere As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [ProvencoTransNo], [RMSTransactionNo], [RctData], [ProFlag] FROM [NORLELIA_ProvencoTrans]"

            For Each sp As SqlClient.SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then _
                 Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                ' Example: @ID = 5 gives "[ID] = @ID".
                lstWhere.Add("[" + sp.ParameterName.Trim("@"c) + "] = " & sp.ParameterName)
            Next
            If lstWhere.Count > 0 Then _
             strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")

            Using scCmd As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                scCmd.Open()
                Using cmdTemp As New SqlClient.SqlCommand(strSQL, scCmd)
                    cmdTemp.CommandTimeout = 15
                    cmdTemp.Parameters.AddRange(aspParams)
                    Using daTemp As New SqlClient.SqlDataAdapter(cmdTemp)
                        GetRecord = New clsDsNORLELIA_ProvencoTrans()
                        daTemp.Fill(GetRecord, "NORLELIA_ProvencoTrans")
                    End Using
                End Using
                scCmd.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbNORLELIA_ProvencoTrans.GetRecord: Error retrieving data from table ""NORLELIA_ProvencoTrans"": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Builds the same LIKE-or-equals filter as GetDataSetLike and fills a new dataset the same
    ''' way.
    ''' </summary>
    Friend Shared Function GetRecordLike(ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsNORLELIA_ProvencoTrans

        Try

            Dim lstWhere As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [ProvencoTransNo], [RMSTransactionNo], [RctData], [ProFlag] FROM [NORLELIA_ProvencoTrans]"

            For Each sp As SqlClient.SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then _
                 Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                If TypeOf sp.Value Is String Then
                    lstWhere.Add("[" + sp.ParameterName.Trim("@"c) + "] LIKE " & sp.ParameterName)
                Else
                    lstWhere.Add("[" + sp.ParameterName.Trim("@"c) + "] = " & sp.ParameterName)
                End If
            Next
            If lstWhere.Count > 0 Then _
             strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")

            Using scCmd As New SqlClient.SqlConnection(modDeclarations.Settings.RmsConnectionString)
                scCmd.Open()
                Using cmdTemp As New SqlClient.SqlCommand(strSQL, scCmd)
                    cmdTemp.CommandTimeout = 15
                    cmdTemp.Parameters.AddRange(aspParams)
                    Using daTemp As New SqlClient.SqlDataAdapter(cmdTemp)
                        GetRecordLike = New clsDsNORLELIA_ProvencoTrans()
                        daTemp.Fill(GetRecordLike, "NORLELIA_ProvencoTrans")
                    End Using
                End Using
                scCmd.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbNORLELIA_ProvencoTrans.GetRecord: Error retrieving data from table ""NORLELIA_ProvencoTrans"": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Returns the first row of the table read over the caller's connection, or Nothing when the
    ''' table is empty.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection) As clsDbNORLELIA_ProvencoTrans.clsDrNORLELIA_ProvencoTrans

        ' Starts as Nothing, so falling out of the Try without the Return below yields Nothing
        ' rather than a row.
        GetDataRow = Nothing
        Try

            Dim strSQL As String = "SELECT [ID], [ProvencoTransNo], [RMSTransactionNo], [RctData], [ProFlag] FROM [NORLELIA_ProvencoTrans]"

            Using cmdTemp As New SqlClient.SqlCommand(strSQL, scConnection)
                cmdTemp.CommandTimeout = 15
                Using daTemp As New SqlClient.SqlDataAdapter(cmdTemp)
                    Using tblTemp As New clsDbNORLELIA_ProvencoTrans.clsDtNORLELIA_ProvencoTrans()
                        ' Fill opens the caller's connection if it is closed and closes it again
                        ' afterwards; an already open connection is left open.
                        daTemp.Fill(tblTemp)
                        ' With no ORDER BY, the server decides which row comes first. Only Rows(0)
                        ' is returned; any further rows are discarded.
                        If tblTemp.Rows.Count > 0 Then _
                         Return CType(tblTemp.Rows(0), clsDbNORLELIA_ProvencoTrans.clsDrNORLELIA_ProvencoTrans)
                    End Using
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbNORLELIA_ProvencoTrans.GetDataRow: Error retrieving data from table ""NORLELIA_ProvencoTrans"": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Returns the first row whose columns equal all the given parameter values, over the caller's
    ''' connection, or Nothing when no row matches.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDbNORLELIA_ProvencoTrans.clsDrNORLELIA_ProvencoTrans

        GetDataRow = Nothing
        Try

            Dim lstWhere As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [ProvencoTransNo], [RMSTransactionNo], [RctData], [ProFlag] FROM [NORLELIA_ProvencoTrans]"

            For Each sp As SqlClient.SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then _
                 Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                ' Equality only, as in the parameterised GetRecord; wildcards in String values are
                ' matched literally.
                lstWhere.Add("[" + sp.ParameterName.Trim("@"c) + "] = " & sp.ParameterName)
            Next
            If lstWhere.Count > 0 Then _
             strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")

            Using cmdTemp As New SqlClient.SqlCommand(strSQL, scConnection)
                cmdTemp.CommandTimeout = 15
                cmdTemp.Parameters.AddRange(aspParams)
                Using daTemp As New SqlClient.SqlDataAdapter(cmdTemp)
                    Using tblTemp As New clsDbNORLELIA_ProvencoTrans.clsDtNORLELIA_ProvencoTrans()
                        daTemp.Fill(tblTemp)
                        ' When several rows match, only the first one the server returns is kept.
                        If tblTemp.Rows.Count > 0 Then _
                         Return CType(tblTemp.Rows(0), clsDbNORLELIA_ProvencoTrans.clsDrNORLELIA_ProvencoTrans)
                    End Using
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbNORLELIA_ProvencoTrans.GetDataRow: Error retrieving data from table ""NORLELIA_ProvencoTrans"": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Returns the first row matching the LIKE-or-equals filter, over the caller's connection, or
    ''' Nothing when no row matches.
    ''' </summary>
    Friend Shared Function GetDataRowLike(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDbNORLELIA_ProvencoTrans.clsDrNORLELIA_ProvencoTrans

        GetDataRowLike = Nothing
        Try

            Dim lstWhere As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [ProvencoTransNo], [RMSTransactionNo], [RctData], [ProFlag] FROM [NORLELIA_ProvencoTrans]"

            For Each sp As SqlClient.SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then _
                 Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                ' String values become LIKE patterns, so "%" in the value matches any run of
                ' characters; other types are compared with "=".
                If TypeOf sp.Value Is String Then
                    lstWhere.Add("[" + sp.ParameterName.Trim("@"c) + "] LIKE " & sp.ParameterName)
                Else
                    lstWhere.Add("[" + sp.ParameterName.Trim("@"c) + "] = " & sp.ParameterName)
                End If
            Next
            If lstWhere.Count > 0 Then _
             strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")

            Using cmdTemp As New SqlClient.SqlCommand(strSQL, scConnection)
                cmdTemp.CommandTimeout = 15
                cmdTemp.Parameters.AddRange(aspParams)
                Using daTemp As New SqlClient.SqlDataAdapter(cmdTemp)
                    Using tblTemp As New clsDbNORLELIA_ProvencoTrans.clsDtNORLELIA_ProvencoTrans()
                        daTemp.Fill(tblTemp)
                        If tblTemp.Rows.Count > 0 Then _
                         Return CType(tblTemp.Rows(0), clsDbNORLELIA_ProvencoTrans.clsDrNORLELIA_ProvencoTrans)
                    End Using
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbNORLELIA_ProvencoTrans.GetDataRow: Error retrieving data from table ""NORLELIA_ProvencoTrans"": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Returns the whole table in a new typed table, read over the caller's connection.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection) As clsDbNORLELIA_ProvencoTrans.clsDtNORLELIA_ProvencoTrans

        Try

            Dim strSQL As String = "SELECT [ID], [ProvencoTransNo], [RMSTransactionNo], [RctData], [ProFlag] FROM [NORLELIA_ProvencoTrans]"

            Using cmdTemp As New SqlClient.SqlCommand(strSQL, scConnection)
                cmdTemp.CommandTimeout = 15
                Using daTemp As New SqlClient.SqlDataAdapter(cmdTemp)
                    ' tblData is not in a Using block, unlike tblTemp in GetDataRow, so disposing
                    ' the adapter and command does not dispose the table returned to the caller.
                    Dim tblData As New clsDbNORLELIA_ProvencoTrans.clsDtNORLELIA_ProvencoTrans()
                    daTemp.Fill(tblData)
                    Return tblData
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbNORLELIA_ProvencoTrans.GetDataTable: Error retrieving data from table ""NORLELIA_ProvencoTrans"": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Returns the whole table sorted by strOrderBy, read over the caller's connection.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection) As clsDbNORLELIA_ProvencoTrans.clsDtNORLELIA_ProvencoTrans

        Try

            ' strOrderBy is appended as given, so it must be valid ORDER BY text for this table,
            ' such as "[ProvencoTransNo]".
            Dim strSQL As String = "SELECT [ID], [ProvencoTransNo], [RMSTransactionNo], [RctData], [ProFlag] FROM [NORLELIA_ProvencoTrans] ORDER BY " & strOrderBy

            Using cmdTemp As New SqlClient.SqlCommand(strSQL, scConnection)
                cmdTemp.CommandTimeout = 15
                Using daTemp As New SqlClient.SqlDataAdapter(cmdTemp)
                    Dim tblData As New clsDbNORLELIA_ProvencoTrans.clsDtNORLELIA_ProvencoTrans()
                    daTemp.Fill(tblData)
                    Return tblData
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbNORLELIA_ProvencoTrans.GetDataTable: Error retrieving data from table ""NORLELIA_ProvencoTrans"": " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Returns the rows whose columns equal all the given parameter values, over the caller's
    ''' connection. With no parameters there is no WHERE clause, so every row is returned.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDbNORLELIA_ProvencoTrans.clsDtNORLELIA_ProvencoTrans

        Try

            Dim lstWhere As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [ProvencoTransNo], [RMSTransactionNo], [RctData], [ProFlag] FROM [NORLELIA_ProvencoTrans]"

            For Each sp As SqlClient.SqlParameter In aspParams
                If Not sp.ParameterName.StartsWith("@") Then _
                 Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                ' Equality only: String values are not turned into LIKE patterns here.
                lstWhere.Add("[" + sp.ParameterName.Trim("@"c) + "] = " & sp.ParameterName)
            Next
            If lstWhere.Count > 0 Then _
             strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")

            Using cmdTemp As New SqlClient.SqlCommand(strSQL, scConnection)
                cmdTemp.CommandTimeout = 15
                cmdTemp.Parameters.AddRange(aspParams)
                Using daTemp As New SqlClient.SqlDataAdapter(cmdTemp)
                    Dim tblData As New clsDbNORLELIA_ProvencoTrans.clsDtNORLELIA_ProvencoTrans()
                    daTemp.Fill(tblData)
                    ' The returned table holds zero or more rows; an empty result is an empty
                    ' table, not Nothing.
                    Return tblData
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbNORLELIA_ProvencoTrans.GetDataTable: Error retrieving data from table ""NORLELIA_ProvencoTrans"": " & ex.Message, ex)

        End Try

    End Function

End Class
