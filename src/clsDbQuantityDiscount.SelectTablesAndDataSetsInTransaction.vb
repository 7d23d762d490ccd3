' Reads rows of the QuantityDiscount table into typed DataTable or DataSet objects through a
' connection and transaction supplied by the caller, so these reads run inside the caller's
' transaction and see its uncommitted changes. Every method selects the same fixed column list.
' The methods differ only in how they filter: not at all, by ID, or by equality or LIKE on columns
' named after the supplied parameters. They also differ in whether caller-supplied ORDER BY text
' is appended. Filtered variants take each column name from its SqlParameter name, so callers must
' name parameters after columns with a leading '@'. Every method uses a 15-second command timeout
' and wraps any failure except a thread abort in an ApplicationException that keeps the original
' as InnerException.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbQuantityDiscount

#Region " Retrieving Records "

    ' Retrieve records into DataTable with a LIKE filter, sorting results...
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams As SqlParameter()) As clsDtQuantityDiscount
        ' Builds a WHERE clause from the parameters, appends the caller's sort text and fills a
        ' typed DataTable. When nothing matches, the result is a table with zero rows rather than
        ' Nothing.
        Try
            ' Holds one "column operator @name" fragment per parameter; the fragments are later
            ' joined with AND, so every condition must hold for a row to be returned.
            Dim asColumnExpressions As New List(Of String)

            Dim strSQL As String = "SELECT [Description], [HQID], [ID], [DiscountOddItems], [Quantity1], [Price1], [Price1A], [Price1B], [Price1C], [Quantity2], [Price2], [Price2A], [Price2B], [Price2C], [Quantity3], [Price3], [Price3A], [Price3B], [Price3C], [Quantity4], [Price4], [Price4A], [Price4B], [Price4C], [DBTimeStamp], [Type], [PercentOffPrice1], [PercentOffPrice1A], [PercentOffPrice1B], [PercentOffPrice1C], [PercentOffPrice2], [PercentOffPrice2A], [PercentOffPrice2B], [PercentOffPrice2C], [PercentOffPrice3], [PercentOffPrice3A], [PercentOffPrice3B], [PercentOffPrice3C], [PercentOffPrice4], [PercentOffPrice4A], [PercentOffPrice4B], [PercentOffPrice4C] FROM [QuantityDiscount]"
            For Each spParam As SqlParameter In aspParams
                ' Column names are derived from parameter names, so a name without '@' could
                ' neither bind nor name a column. It is rejected before any SQL runs, and the
                ' throw is then rewrapped by the outer Catch.
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' String values are compared with LIKE, so the caller can put % or _ wildcards in
                ' the value itself. Any other type, including DBNull, gets "=", and "=" against
                ' NULL matches no rows.
                If TypeOf spParam.Value Is String Then
                    ' Trim strips '@' from both ends of the name. For "@Description" with the
                    ' value "Bulk%", this yields "[Description] LIKE @Description", and the value
                    ' stays a bound parameter rather than becoming SQL text.
                    asColumnExpressions.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    asColumnExpressions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            ' With no parameters, the WHERE is omitted and every row is read. With @Type (an
            ' Integer) and @Description (a String), the clause becomes "WHERE [Type] = @Type AND
            ' [Description] LIKE @Description".
            If asColumnExpressions.Count > 0 Then strSQL &= " WHERE " & Join(asColumnExpressions.ToArray, " AND ")
            ' strOrderBy is inserted verbatim after ORDER BY, so it must be valid SQL such as
            ' "[Description] DESC". An empty string leaves a bare ORDER BY that the server
            ' rejects, which surfaces as the ApplicationException below.
            strSQL &= " ORDER BY " & strOrderBy

            ' The transaction must be passed when the connection has an active local transaction;
            ' SqlClient refuses to execute a command on that connection without it.
            Using cmdTemp As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                ' The timeout is in seconds. A query running longer raises a SqlException, which
                ' ends up wrapped by the Catch below.
                cmdTemp.CommandTimeout = 15
                ' The caller's own SqlParameter objects are attached to this command. A
                ' SqlParameter already held by another command's collection makes AddRange throw,
                ' so each call needs fresh parameter objects.
                cmdTemp.Parameters.AddRange(aspParams)
                Using adpTemp As New SqlClient.SqlDataAdapter(cmdTemp)
                    Dim dtTemp As New clsDtQuantityDiscount
                    ' Fill opens the connection if it is closed and returns it to its prior state
                    ' afterwards. When a transaction is in use, the connection is already open.
                    adpTemp.Fill(dtTemp)
                    Return dtTemp
                End Using
            End Using
        Catch tex As Threading.ThreadAbortException
            ' Rethrown unchanged so that a thread abort is not reported as a data error.
            Throw
        Catch ex As Exception
            ' Wraps every other failure, including the missing-'@' check above, and keeps the
            ' original as InnerException so the server's error detail is not lost.
            Throw New ApplicationException("clsDbQuantityDiscount.GetDataTable: Error retrieving data from table ""QuantityDiscount"": " & ex.Message, ex)
        End Try
    End Function

    ' Retrieve record into DataTable...
    Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As Integer) As clsDtQuantityDiscount
        ' Reads the single row whose ID equals intID. An unknown ID yields an empty table rather
        ' than an error.
        Try
            Dim strSQL As String = "SELECT [Description], [HQID], [ID], [DiscountOddItems], [Quantity1], [Price1], [Price1A], [Price1B], [Price1C], [Quantity2], [Price2], [Price2A], [Price2B], [Price2C], [Quantity3], [Price3], [Price3A], [Price3B], [Price3C], [Quantity4], [Price4], [Price4A], [Price4B], [Price4C], [DBTimeStamp], [Type], [PercentOffPrice1], [PercentOffPrice1A], [PercentOffPrice1B], [PercentOffPrice1C], [PercentOffPrice2], [PercentOffPrice2A], [PercentOffPrice2B], [PercentOffPrice2C], [PercentOffPrice3], [PercentOffPrice3A], [PercentOffPrice3B], [PercentOffPrice3C], [PercentOffPrice4], [PercentOffPrice4A], [PercentOffPrice4B], [PercentOffPrice4C] FROM [QuantityDiscount] WHERE [ID] = @ID"
            Using cmdTemp As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                cmdTemp.CommandTimeout = 15
                ' AddWithValue infers an int SQL type from the Integer argument, so the value is
                ' bound rather than concatenated into the SQL text.
                cmdTemp.Parameters.AddWithValue("@ID", intID)
                Using adpTemp As New SqlClient.SqlDataAdapter(cmdTemp)
                    Dim dtTemp As New clsDtQuantityDiscount
                    adpTemp.Fill(dtTemp)
                    Return dtTemp
                End Using
            End Using
        Catch tex As Threading.ThreadAbortException
            ' Rethrown unchanged so that a thread abort is not reported as a data error.
            Throw
        Catch ex As Exception
            ' Any SQL or connection failure arrives here wrapped, with the original exception kept
            ' as InnerException.
            Throw New ApplicationException("clsDbQuantityDiscount.GetDataTable: Error retrieving data from table ""QuantityDiscount"": " & ex.Message, ex)
        End Try
    End Function

    ' Retrieve single record into DataTable, sorting results...
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As Integer) As clsDtQuantityDiscount
        ' Runs the same single-ID query as GetDataTable, with strOrderBy appended verbatim after
        ' ORDER BY.
        Try
            ' The sort text is concatenated directly after the fixed WHERE clause, so it must be a
            ' complete, valid ORDER BY list; an empty value makes the statement fail.
            Dim strSQL As String = "SELECT [Description], [HQID], [ID], [DiscountOddItems], [Quantity1], [Price1], [Price1A], [Price1B], [Price1C], [Quantity2], [Price2], [Price2A], [Price2B], [Price2C], [Quantity3], [Price3], [Price3A], [Price3B], [Price3C], [Quantity4], [Price4], [Price4A], [Price4B], [Price4C], [DBTimeStamp], [Type], [PercentOffPrice1], [PercentOffPrice1A], [PercentOffPrice1B], [PercentOffPrice1C], [PercentOffPrice2], [PercentOffPrice2A], [PercentOffPrice2B], [PercentOffPrice2C], [PercentOffPrice3], [PercentOffPrice3A], [PercentOffPrice3B], [PercentOffPrice3C], [PercentOffPrice4], [PercentOffPrice4A], [PercentOffPrice4B], [PercentOffPrice4C] FROM [QuantityDiscount] WHERE [ID] = @ID ORDER BY " & strOrderBy
            Using cmdTemp As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                cmdTemp.CommandTimeout = 15
                ' The ID is still bound as a parameter; only the sort text becomes part of the SQL
                ' string.
                cmdTemp.Parameters.AddWithValue("@ID", intID)
                Using adpTemp As New SqlClient.SqlDataAdapter(cmdTemp)
                    Dim dtTemp As New clsDtQuantityDiscount
                    adpTemp.Fill(dtTemp)
                    Return dtTemp
                End Using
            End Using
        Catch tex As Threading.ThreadAbortException
            ' Rethrown unchanged so that a thread abort is not reported as a data error.
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbQuantityDiscount.GetDataTable: Error retrieving data from table ""QuantityDiscount"": " & ex.Message, ex)
        End Try
    End Function

    ' Retrieve all records into DataSet...
    Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction) As clsDsQuantityDiscount
        ' Reads every row of the table with no filter and no ORDER BY, so row order is whatever
        ' the server returns.
        Try
            Dim strSQL As String = "SELECT [Description], [HQID], [ID], [DiscountOddItems], [Quantity1], [Price1], [Price1A], [Price1B], [Price1C], [Quantity2], [Price2], [Price2A], [Price2B], [Price2C], [Quantity3], [Price3], [Price3A], [Price3B], [Price3C], [Quantity4], [Price4], [Price4A], [Price4B], [Price4C], [DBTimeStamp], [Type], [PercentOffPrice1], [PercentOffPrice1A], [PercentOffPrice1B], [PercentOffPrice1C], [PercentOffPrice2], [PercentOffPrice2A], [PercentOffPrice2B], [PercentOffPrice2C], [PercentOffPrice3], [PercentOffPrice3A], [PercentOffPrice3B], [PercentOffPrice3C], [PercentOffPrice4], [PercentOffPrice4A], [PercentOffPrice4B], [PercentOffPrice4C] FROM [QuantityDiscount]"
            Using cmdTemp As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                cmdTemp.CommandTimeout = 15
                Using adpTemp As New SqlClient.SqlDataAdapter(cmdTemp)
                    Dim dsTemp As New clsDsQuantityDiscount
                    ' Rows go into the DataSet table named QuantityDiscount; Fill creates a table
                    ' by that name if the DataSet has none.
                    adpTemp.Fill(dsTemp, "QuantityDiscount")
                    Return dsTemp
                End Using
            End Using
        Catch tex As Threading.ThreadAbortException
            ' Rethrown unchanged so that a thread abort is not reported as a data error.
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbQuantityDiscount.GetDataSet: Error retrieving data from table ""QuantityDiscount"": " & ex.Message, ex)
        End Try
    End Function

    ' Retrieve all records into DataSet, sorting results...
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction) As clsDsQuantityDiscount
        ' Reads every row, ordered by the caller's text, which is appended verbatim after ORDER
        ' BY.
        Try
            Dim strSQL As String = "SELECT [Description], [HQID], [ID], [DiscountOddItems], [Quantity1], [Price1], [Price1A], [Price1B], [Price1C], [Quantity2], [Price2], [Price2A], [Price2B], [Price2C], [Quantity3], [Price3], [Price3A], [Price3B], [Price3C], [Quantity4], [Price4], [Price4A], [Price4B], [Price4C], [DBTimeStamp], [Type], [PercentOffPrice1], [PercentOffPrice1A], [PercentOffPrice1B], [PercentOffPrice1C], [PercentOffPrice2], [PercentOffPrice2A], [PercentOffPrice2B], [PercentOffPrice2C], [PercentOffPrice3], [PercentOffPrice3A], [PercentOffPrice3B], [PercentOffPrice3C], [PercentOffPrice4], [PercentOffPrice4A], [PercentOffPrice4B], [PercentOffPrice4C] FROM [QuantityDiscount] ORDER BY " & strOrderBy
            Using cmdTemp As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                cmdTemp.CommandTimeout = 15
                Using adpTemp As New SqlClient.SqlDataAdapter(cmdTemp)
                    Dim dsTemp As New clsDsQuantityDiscount
                    ' Rows are placed in the QuantityDiscount table, the same table name the other
                    ' DataSet methods fill.
                    adpTemp.Fill(dsTemp, "QuantityDiscount")
                    Return dsTemp
                End Using
            End Using
        Catch tex As Threading.ThreadAbortException
            ' Rethrown unchanged so that a thread abort is not reported as a data error.
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbQuantityDiscount.GetDataSet: Error retrieving data from table ""QuantityDiscount"": " & ex.Message, ex)
        End Try
    End Function

    ' Retrieve all records into DataSet with a WHERE filter...
    Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams As SqlParameter()) As clsDsQuantityDiscount
        ' Equality-only variant of the parameter filter. Unlike the Like methods, string values
        ' are also compared with "=", so % and _ are matched literally.
        Try
            Dim asColumnExpressions As New List(Of String)

            Dim strSQL As String = "SELECT [Description], [HQID], [ID], [DiscountOddItems], [Quantity1], [Price1], [Price1A], [Price1B], [Price1C], [Quantity2], [Price2], [Price2A], [Price2B], [Price2C], [Quantity3], [Price3], [Price3A], [Price3B], [Price3C], [Quantity4], [Price4], [Price4A], [Price4B], [Price4C], [DBTimeStamp], [Type], [PercentOffPrice1], [PercentOffPrice1A], [PercentOffPrice1B], [PercentOffPrice1C], [PercentOffPrice2], [PercentOffPrice2A], [PercentOffPrice2B], [PercentOffPrice2C], [PercentOffPrice3], [PercentOffPrice3A], [PercentOffPrice3B], [PercentOffPrice3C], [PercentOffPrice4], [PercentOffPrice4A], [PercentOffPrice4B], [PercentOffPrice4C] FROM [QuantityDiscount]"
            For Each spParam As SqlParameter In aspParams
                ' Parameter names must carry the leading '@' because the column name is derived by
                ' stripping it.
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' For "@HQID" with the value 0, this adds "[HQID] = @HQID".
                asColumnExpressions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            ' Zero parameters means no WHERE clause and every row; otherwise all fragments must
            ' hold together.
            If asColumnExpressions.Count > 0 Then strSQL &= " WHERE " & Join(asColumnExpressions.ToArray, " AND ")
            Using cmdTemp As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                cmdTemp.CommandTimeout = 15
                ' The parameters are bound by name, so each one matches the placeholder built from
                ' that same name above.
                cmdTemp.Parameters.AddRange(aspParams)
                Using adpTemp As New SqlClient.SqlDataAdapter(cmdTemp)
                    Dim dsTemp As New clsDsQuantityDiscount
                    adpTemp.Fill(dsTemp, "QuantityDiscount")
                    Return dsTemp
                End Using
            End Using
        Catch tex As Threading.ThreadAbortException
            ' Rethrown unchanged so that a thread abort is not reported as a data error.
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbQuantityDiscount.GetDataSet: Error retrieving data from table ""QuantityDiscount"": " & ex.Message, ex)
        End Try
    End Function

    ' Retrieve all records into DataSet with a WHERE filter, sorting results...
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams As SqlParameter()) As clsDsQuantityDiscount
        ' Applies the equality filter and then sorts. The WHERE clause must precede ORDER BY in
        ' SQL, which fixes the order of the two appends below.
        Try
            Dim asColumnExpressions As New List(Of String)

            Dim strSQL As String = "SELECT [Description], [HQID], [ID], [DiscountOddItems], [Quantity1], [Price1], [Price1A], [Price1B], [Price1C], [Quantity2], [Price2], [Price2A], [Price2B], [Price2C], [Quantity3], [Price3], [Price3A], [Price3B], [Price3C], [Quantity4], [Price4], [Price4A], [Price4B], [Price4C], [DBTimeStamp], [Type], [PercentOffPrice1], [PercentOffPrice1A], [PercentOffPrice1B], [PercentOffPrice1C], [PercentOffPrice2], [PercentOffPrice2A], [PercentOffPrice2B], [PercentOffPrice2C], [PercentOffPrice3], [PercentOffPrice3A], [PercentOffPrice3B], [PercentOffPrice3C], [PercentOffPrice4], [PercentOffPrice4A], [PercentOffPrice4B], [PercentOffPrice4C] FROM [QuantityDiscount]"
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' Every value, string or not, becomes an "=" comparison here.
                asColumnExpressions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If asColumnExpressions.Count > 0 Then strSQL &= " WHERE " & Join(asColumnExpressions.ToArray, " AND ")
            ' strOrderBy is appended verbatim whether or not a WHERE clause was added.
            strSQL &= " ORDER BY " & strOrderBy
            Using cmdTemp As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                cmdTemp.CommandTimeout = 15
                cmdTemp.Parameters.AddRange(aspParams)
                Using adpTemp As New SqlClient.SqlDataAdapter(cmdTemp)
                    Dim dsTemp As New clsDsQuantityDiscount
                    adpTemp.Fill(dsTemp, "QuantityDiscount")
                    Return dsTemp
                End Using
            End Using
        Catch tex As Threading.ThreadAbortException
            ' Rethrown unchanged so that a thread abort is not reported as a data error.
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbQuantityDiscount.GetDataSet: Error retrieving data from table ""QuantityDiscount"": " & ex.Message, ex)
        End Try
    End Function

    ' Retrieve records into DataSet with a LIKE filter...
    Friend Shared Function GetDataSetLike(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams As SqlParameter()) As clsDsQuantityDiscount
        ' Uses the same LIKE-or-equals filter as GetDataTableLikeSort, without a sort, and fills a
        ' DataSet instead of a DataTable.
        Try
            Dim asColumnExpressions As New List(Of String)

            Dim strSQL As String = "SELECT [Description], [HQID], [ID], [DiscountOddItems], [Quantity1], [Price1], [Price1A], [Price1B], [Price1C], [Quantity2], [Price2], [Price2A], [Price2B], [Price2C], [Quantity3], [Price3], [Price3A], [Price3B], [Price3C], [Quantity4], [Price4], [Price4A], [Price4B], [Price4C], [DBTimeStamp], [Type], [PercentOffPrice1], [PercentOffPrice1A], [PercentOffPrice1B], [PercentOffPrice1C], [PercentOffPrice2], [PercentOffPrice2A], [PercentOffPrice2B], [PercentOffPrice2C], [PercentOffPrice3], [PercentOffPrice3A], [PercentOffPrice3B], [PercentOffPrice3C], [PercentOffPrice4], [PercentOffPrice4A], [PercentOffPrice4B], [PercentOffPrice4C] FROM [QuantityDiscount]"
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' A string value containing no wildcard, such as "Bulk", matches only that text,
                ' much as "=" would; "Bulk%" also matches "Bulk Pack".
                If TypeOf spParam.Value Is String Then
                    asColumnExpressions.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    ' Numbers, dates and other non-string values keep an exact "=" comparison.
                    asColumnExpressions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            ' The fragments are joined with AND, so adding parameters can only narrow the result.
            If asColumnExpressions.Count > 0 Then strSQL &= " WHERE " & Join(asColumnExpressions.ToArray, " AND ")
            Using cmdTemp As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                cmdTemp.CommandTimeout = 15
                ' The caller's parameters are attached here, so the same SqlParameter objects
                ' cannot be reused on another command while this one holds them.
                cmdTemp.Parameters.AddRange(aspParams)
                Using adpTemp As New SqlClient.SqlDataAdapter(cmdTemp)
                    Dim dsTemp As New clsDsQuantityDiscount
                    adpTemp.Fill(dsTemp, "QuantityDiscount")
                    Return dsTemp
                End Using
            End Using
        Catch tex As Threading.ThreadAbortException
            ' Rethrown unchanged so that a thread abort is not reported as a data error.
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbQuantityDiscount.GetDataSet: Error retrieving data from table ""QuantityDiscount"": " & ex.Message, ex)
        End Try
    End Function

    ' Retrieve records into DataSet with a LIKE filter, sorting results...
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams As SqlParameter()) As clsDsQuantityDiscount
        ' Combines the LIKE-or-equals filter with the caller's sort and fills a DataSet.
        Try
            Dim asColumnExpressions As New List(Of String)

            Dim strSQL As String = "SELECT [Description], [HQID], [ID], [DiscountOddItems], [Quantity1], [Price1], [Price1A], [Price1B], [Price1C], [Quantity2], [Price2], [Price2A], [Price2B], [Price2C], [Quantity3], [Price3], [Price3A], [Price3B], [Price3C], [Quantity4], [Price4], [Price4A], [Price4B], [Price4C], [DBTimeStamp], [Type], [PercentOffPrice1], [PercentOffPrice1A], [PercentOffPrice1B], [PercentOffPrice1C], [PercentOffPrice2], [PercentOffPrice2A], [PercentOffPrice2B], [PercentOffPrice2C], [PercentOffPrice3], [PercentOffPrice3A], [PercentOffPrice3B], [PercentOffPrice3C], [PercentOffPrice4], [PercentOffPrice4A], [PercentOffPrice4B], [PercentOffPrice4C] FROM [QuantityDiscount]"
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                If TypeOf spParam.Value Is String Then
                    ' String parameters become LIKE conditions, so wildcards in their values take
                    ' effect.
                    asColumnExpressions.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    asColumnExpressions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            ' WHERE is added only when at least one parameter was given.
            If asColumnExpressions.Count > 0 Then strSQL &= " WHERE " & Join(asColumnExpressions.ToArray, " AND ")
            ' The sort text follows the WHERE clause; if no parameters were given, it follows the
            ' FROM clause directly.
            strSQL &= " ORDER BY " & strOrderBy
            Using cmdTemp As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                cmdTemp.CommandTimeout = 15
                cmdTemp.Parameters.AddRange(aspParams)
                Using adpTemp As New SqlClient.SqlDataAdapter(cmdTemp)
                    Dim dsTemp As New clsDsQuantityDiscount
                    adpTemp.Fill(dsTemp, "QuantityDiscount")
                    Return dsTemp
                End Using
            End Using
        Catch tex As Threading.ThreadAbortException
            ' Rethrown unchanged so that a thread abort is not reported as a data error.
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbQuantityDiscount.GetDataSet: Error retrieving data from table ""QuantityDiscount"": " & ex.Message, ex)
        End Try
    End Function

    ' Retrieve single record into DataSet...
    Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As Integer) As clsDsQuantityDiscount
        ' Reads the single row with the given ID into the QuantityDiscount table of a new DataSet;
        ' an unknown ID leaves that table empty.
        Try
            Dim strSQL As String = "SELECT [Description], [HQID], [ID], [DiscountOddItems], [Quantity1], [Price1], [Price1A], [Price1B], [Price1C], [Quantity2], [Price2], [Price2A], [Price2B], [Price2C], [Quantity3], [Price3], [Price3A], [Price3B], [Price3C], [Quantity4], [Price4], [Price4A], [Price4B], [Price4C], [DBTimeStamp], [Type], [PercentOffPrice1], [PercentOffPrice1A], [PercentOffPrice1B], [PercentOffPrice1C], [PercentOffPrice2], [PercentOffPrice2A], [PercentOffPrice2B], [PercentOffPrice2C], [PercentOffPrice3], [PercentOffPrice3A], [PercentOffPrice3B], [PercentOffPrice3C], [PercentOffPrice4], [PercentOffPrice4A], [PercentOffPrice4B], [PercentOffPrice4C] FROM [QuantityDiscount] WHERE [ID] = @ID"
            Using cmdTemp As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                cmdTemp.CommandTimeout = 15
                ' The ID is bound as an int parameter, as in GetDataTable.
                cmdTemp.Parameters.AddWithValue("@ID", intID)
                Using adpTemp As New SqlClient.SqlDataAdapter(cmdTemp)
                    Dim dsTemp As New clsDsQuantityDiscount
                    ' Fill names the target table explicitly, so the row lands in QuantityDiscount
                    ' rather than in a default-named table.
                    adpTemp.Fill(dsTemp, "QuantityDiscount")
                    Return dsTemp
                End Using
            End Using
        Catch tex As Threading.ThreadAbortException
            ' Rethrown unchanged so that a thread abort is not reported as a data error.
            Throw
        Catch ex As Exception
            ' Wraps the failure with the table name and keeps the original as InnerException.
            Throw New ApplicationException("clsDbQuantityDiscount.GetDataSet: Error retrieving data from table ""QuantityDiscount"": " & ex.Message, ex)
        End Try
    End Function

#End Region


End Class
