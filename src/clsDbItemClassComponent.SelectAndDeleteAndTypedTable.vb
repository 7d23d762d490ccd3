' Reads, deletes and filters rows of the ItemClassComponent table. The select functions start from
' a fixed column list, turn each SqlParameter name into a column comparison joined with AND,
' optionally add ORDER BY, and fill a new clsDsItemClassComponent through a SqlDataAdapter on the
' caller's connection and transaction. The Delete overloads remove one row by ID, either on a
' connection they open themselves or on one the caller supplies. The two Lookup functions do no
' database work: they turn the same kind of parameter list into a DataTable.Select filter and
' search an already-filled clsDtItemClassComponent in memory. Each method lets
' ThreadAbortException pass unchanged and wraps any other failure in an ApplicationException that
' keeps the original as its inner exception.
Option Explicit On

Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbItemClassComponent

    '''<summary>
    '''Retrieve data from table "ItemClassComponent" with optional SQL sort order.
    '''</summary>
    Friend Shared Function GetDataSetSort(strOrderBy As String, _
                                           scConnection As SqlConnection, _
                                           stTransaction As SqlTransaction, _
                                           ParamArray aspParams() As SqlParameter) _
                                           As clsDsItemClassComponent

        ' Any failure below, including the missing-'@' check, lands in the generic Catch and comes
        ' back wrapped in an ApplicationException.
        Try
            ' Holds one comparison per parameter; they are joined with AND, so a row must satisfy
            ' every parameter to be returned.
            Dim aastrWhere As New List(Of String)
            ' The column list is the same in every select here, so each fill gives the typed
            ' DataSet the same set of columns.
            Dim strSQL As String = "SELECT [ID], [ItemClassID], [ItemID], [Quantity], [Detail1], [Detail2], [Detail3], [LastUpdated], [DBTimeStamp], [Price] FROM [ItemClassComponent]"

            ' try to be more friendly, rather than deliver incorrect datasets
            For Each spParam As SqlParameter In aspParams
                ' Each parameter name serves twice, as the SQL placeholder and, with '@' removed,
                ' as the column name. Without the '@' a name such as "ItemID" would produce
                ' "[ItemID] = ItemID", which compares the column with itself and returns every row
                ' that has a non-null value.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. " & _
                                                    "Parameter: " & spParam.ParameterName)
                Else
                    ' Example: a parameter named "@ItemID" adds "[ItemID] = @ItemID". Trim removes
                    ' '@' from both ends of the name, so the rest must be a real column of the
                    ' table.
                    aastrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            ' With no parameters there is no WHERE clause, and every row of the table is returned
            ' in the requested order.
            If aastrWhere.Count > 0 Then _
                    strSQL &= " WHERE " & Join(aastrWhere.ToArray, " AND ")

            ' strOrderBy is appended as raw SQL text, so it must be a valid ORDER BY list such as
            ' "[ItemClassID], [ID] DESC". An empty string leaves a bare ORDER BY, which SQL Server
            ' rejects, and the call then fails with the wrapped exception.
            strSQL &= " ORDER BY " & strOrderBy

            ' The command joins the caller's transaction. A non-null transaction must belong to
            ' scConnection. Fill opens a closed connection itself and closes it again when it is
            ' done.
            Using cmdSelect As New SqlCommand(strSQL, scConnection, stTransaction)
                ' The query times out after 15 seconds; the timeout then surfaces as the wrapped
                ' ApplicationException.
                cmdSelect.CommandTimeout = 15
                ' The caller's SqlParameter objects are added as they are, so their names and
                ' values drive both the WHERE text built above and the values sent to the server.
                cmdSelect.Parameters.AddRange(aspParams)
                Using daAdapter As New SqlDataAdapter(cmdSelect)
                    ' A new typed DataSet is created on every call, so results from separate calls
                    ' never mix.
                    Dim ds As New clsDsItemClassComponent
                    ' The rows are filled into the DataSet table named "ItemClassComponent", which
                    ' is how they end up in the typed table rather than in a new untyped one.
                    daAdapter.Fill(ds, "ItemClassComponent")
                    Return ds
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            ' A bare Throw re-raises the thread abort with its stack trace unchanged, instead of
            ' hiding it inside an ApplicationException like other errors.
            Throw
        Catch ex As Exception
            ' The original exception is passed as InnerException, so callers can still inspect the
            ' SqlException details behind the message.
            Throw New ApplicationException("clsDbItemClassComponent.GetDataSet: " & _
                                           "Error retrieving data from table ""ItemClassComponent"": " & _
                                           ex.Message, ex)
        End Try

    End Function

    '''<summary>
    '''Retrieve data rows from table "ItemClassComponent" with "LIKE" comparison on string fields
    '''</summary>
    Friend Shared Function GetDataSetLike(scConnection As SqlConnection, _
                                          stTransaction As SqlTransaction, _
                                           ParamArray aspParams() As SqlParameter) _
                                           As clsDsItemClassComponent

        ' Works like GetDataSetSort, except that string values are matched with LIKE and no ORDER
        ' BY is added.
        Try
            Dim aastrWhere As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [ItemClassID], [ItemID], [Quantity], [Detail1], [Detail2], [Detail3], [LastUpdated], [DBTimeStamp], [Price] FROM [ItemClassComponent]"

            ' try to be more friendly, rather than deliver incorrect datasets
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. " & _
                                                    "Parameter: " & spParam.ParameterName)
                Else
                    ' Only values that are strings at run time use LIKE, so callers can put % or _
                    ' wildcards in the value. A Nothing or DBNull value is not a String and takes
                    ' the "=" branch, and comparing with NULL through "=" matches no row.
                    If TypeOf spParam.Value Is String Then
                        ' Example: @Detail1 with the value "Bolt%" adds "[Detail1] LIKE @Detail1"
                        ' and matches every Detail1 that begins with "Bolt". A value without
                        ' wildcards acts much like equality.
                        aastrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                    Else
                        ' Numbers, dates and other non-string values are compared exactly, as in
                        ' GetDataSetSort.
                        aastrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                    End If
                End If
            Next

            If aastrWhere.Count > 0 Then _
                    strSQL &= " WHERE " & Join(aastrWhere.ToArray, " AND ")

            ' No ORDER BY is added here, so the row order in the result is whatever the server
            ' returns.
            Using cmdSelect As New SqlCommand(strSQL, scConnection, stTransaction)
                cmdSelect.CommandTimeout = 15
                cmdSelect.Parameters.AddRange(aspParams)
                Using daAdapter As New SqlDataAdapter(cmdSelect)
                    Dim ds As New clsDsItemClassComponent
                    daAdapter.Fill(ds, "ItemClassComponent")
                    Return ds
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbItemClassComponent.GetDataSet: " & _
                                           "Error retrieving data from table ""ItemClassComponent"": " & _
                                           ex.Message, ex)
        End Try

    End Function

    '''<summary>
    '''Retrieve data rows from table "ItemClassComponent" with "LIKE" comparison on string fields
    '''</summary>
    Friend Shared Function GetDataSetLikeSort(strOrderBy As String, _
                                              scConnection As SqlConnection, _
                                              stTransaction As SqlTransaction, _
                                              ParamArray aspParams() As SqlParameter) _
                                              As clsDsItemClassComponent

        ' Combines the LIKE matching of GetDataSetLike with the caller-supplied ORDER BY of
        ' GetDataSetSort.
        Try
            Dim aastrWhere As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [ItemClassID], [ItemID], [Quantity], [Detail1], [Detail2], [Detail3], [LastUpdated], [DBTimeStamp], [Price] FROM [ItemClassComponent]"

            ' try to be more friendly, rather than deliver incorrect datasets
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. " & _
                                                    "Parameter: " & spParam.ParameterName)
                Else
                    ' The choice between LIKE and "=" depends on the run-time type of the value,
                    ' not on the column type.
                    If TypeOf spParam.Value Is String Then
                        aastrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                    Else
                        aastrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                    End If
                End If
            Next

            If aastrWhere.Count > 0 Then _
                    strSQL &= " WHERE " & Join(aastrWhere.ToArray, " AND ")

            ' strOrderBy is taken as raw SQL text, as in GetDataSetSort, and must not be empty.
            strSQL &= " ORDER BY " & strOrderBy

            Using cmdSelect As New SqlCommand(strSQL, scConnection, stTransaction)
                cmdSelect.CommandTimeout = 15
                cmdSelect.Parameters.AddRange(aspParams)
                Using daAdapter As New SqlDataAdapter(cmdSelect)
                    Dim ds As New clsDsItemClassComponent
                    daAdapter.Fill(ds, "ItemClassComponent")
                    Return ds
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbItemClassComponent.GetDataSet: " & _
                                           "Error retrieving data from table ""ItemClassComponent"": " & _
                                           ex.Message, ex)
        End Try

    End Function

    '''<summary>
    '''Retrieve a single row from table "ItemClassComponent".
    '''</summary>
    Friend Shared Function GetDataSet(scConnection As SqlConnection, _
                                       stTransaction As SqlTransaction, _
                                       intID As Integer) _
                                       As clsDsItemClassComponent

        ' Returns a DataSet whose table holds the matching row, or no rows at all when no row has
        ' this ID; a missing ID does not raise an error.
        Try
            ' The query is fixed and the ID is sent as a parameter, so this overload builds no SQL
            ' text at run time.
            Const strSQL As String = "SELECT [ID], [ItemClassID], [ItemID], [Quantity], [Detail1], [Detail2], [Detail3], [LastUpdated], [DBTimeStamp], [Price] FROM [ItemClassComponent] WHERE [ID] = @ID"
            Using cmdSelect As New SqlCommand(strSQL, scConnection, stTransaction)
                cmdSelect.CommandTimeout = 15
                ' AddWithValue infers the SQL type from the Integer argument, giving an int
                ' parameter.
                cmdSelect.Parameters.AddWithValue("@ID", intID)
                Using daAdapter As New SqlDataAdapter(cmdSelect)
                    Dim ds As New clsDsItemClassComponent
                    daAdapter.Fill(ds, "ItemClassComponent")
                    Return ds
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbItemClassComponent.GetDataSet: " & _
                                           "Error retrieving data from table ""ItemClassComponent"": " & _
                                           ex.Message, ex)
        End Try

    End Function

    '''<summary>
    '''Retrieve data rows from table "ItemClassComponent" with an SQL WHERE clause.
    '''</summary>
    Friend Shared Function GetRecord(scConnection As SqlConnection, _
                                               stTransaction As SqlTransaction, _
                                           intID As Integer) _
                                           As clsDsItemClassComponent

        ' Runs the same query as GetDataSet(connection, transaction, ID); the only difference is
        ' the method name in the error message.
        Try
            Const strSQL As String = "SELECT [ID], [ItemClassID], [ItemID], [Quantity], [Detail1], [Detail2], [Detail3], [LastUpdated], [DBTimeStamp], [Price] FROM [ItemClassComponent] WHERE [ID] = @ID"
            Using cmdSelect As New SqlCommand(strSQL, scConnection, stTransaction)
                cmdSelect.CommandTimeout = 15
                ' When the third argument is an Integer, this overload is chosen over the
                ' ParamArray GetRecord.
                cmdSelect.Parameters.AddWithValue("@ID", intID)
                Using daAdapter As New SqlDataAdapter(cmdSelect)
                    Dim ds As New clsDsItemClassComponent
                    daAdapter.Fill(ds, "ItemClassComponent")
                    Return ds
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbItemClassComponent.GetRecord: " & _
                                           "Error retrieving data from table ""ItemClassComponent"": " & _
                                           ex.Message, ex)
        End Try

    End Function

    '''<summary>
    '''Retrieve data rows from table "ItemClassComponent" with an SQL WHERE clause.
    '''</summary>
    Friend Shared Function GetRecord(scConnection As SqlConnection, _
                                               stTransaction As SqlTransaction, _
                                           ParamArray aspParams() As SqlParameter) _
                                           As clsDsItemClassComponent

        ' Same filtering as GetDataSetSort without ORDER BY. Called with no parameters after the
        ' transaction, it resolves to this overload and returns the whole table.
        Try
            Dim aastrWhere As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [ItemClassID], [ItemID], [Quantity], [Detail1], [Detail2], [Detail3], [LastUpdated], [DBTimeStamp], [Price] FROM [ItemClassComponent]"

            ' try to be more friendly, rather than deliver incorrect datasets
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. " & _
                                                    "Parameter: " & spParam.ParameterName)
                Else
                    ' Every value is compared with "=", including strings, so wildcard characters
                    ' in a value are matched literally.
                    aastrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            If aastrWhere.Count > 0 Then _
                    strSQL &= " WHERE " & Join(aastrWhere.ToArray, " AND ")

            Using cmdSelect As New SqlCommand(strSQL, scConnection, stTransaction)
                cmdSelect.CommandTimeout = 15
                cmdSelect.Parameters.AddRange(aspParams)
                Using daAdapter As New SqlDataAdapter(cmdSelect)
                    Dim ds As New clsDsItemClassComponent
                    daAdapter.Fill(ds, "ItemClassComponent")
                    Return ds
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbItemClassComponent.GetRecord: " & _
                                           "Error retrieving data from table ""ItemClassComponent"": " & _
                                           ex.Message, ex)
        End Try

    End Function

    '''<summary>
    '''Retrieve data rows from table "ItemClassComponent" with "LIKE" comparison on string fields
    '''</summary>
    Friend Shared Function GetRecordLike(scConnection As SqlConnection, _
                                          stTransaction As SqlTransaction, _
                                          ParamArray aspParams() As SqlParameter) _
                                          As clsDsItemClassComponent

        ' Same as GetDataSetLike; only the method name and the error message prefix differ.
        Try
            Dim aastrWhere As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [ItemClassID], [ItemID], [Quantity], [Detail1], [Detail2], [Detail3], [LastUpdated], [DBTimeStamp], [Price] FROM [ItemClassComponent]"

            ' try to be more friendly, rather than deliver incorrect datasets
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. " & _
                                                    "Parameter: " & spParam.ParameterName)
                Else
                    ' Only values that are strings at run time use LIKE; all other values,
                    ' including Nothing and DBNull, use "=".
                    If TypeOf spParam.Value Is String Then
                        aastrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                    Else
                        aastrWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                    End If
                End If
            Next

            If aastrWhere.Count > 0 Then _
                    strSQL &= " WHERE " & Join(aastrWhere.ToArray, " AND ")

            Using cmdSelect As New SqlCommand(strSQL, scConnection, stTransaction)
                cmdSelect.CommandTimeout = 15
                cmdSelect.Parameters.AddRange(aspParams)
                Using daAdapter As New SqlDataAdapter(cmdSelect)
                    Dim ds As New clsDsItemClassComponent
                    daAdapter.Fill(ds, "ItemClassComponent")
                    Return ds
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbItemClassComponent.GetRecord: " & _
                                           "Error retrieving data from table ""ItemClassComponent"": " & _
                                           ex.Message, ex)
        End Try

    End Function

    '''<summary>
    '''Delete an existing row in table "ItemClassComponent".
    '''</summary>
    Friend Shared Sub Delete(intID As Integer)

        ' This overload does not take part in any caller transaction. It opens its own connection
        ' from modDeclarations.Settings.RmsConnectionString, so the delete is committed as soon as
        ' the statement runs.
        Try
            Const strSQL As String = "DELETE FROM [ItemClassComponent] WHERE [ID] = @ID"
            Using cnConnection As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cnConnection.Open()
                Using cmdDelete As New SqlCommand(strSQL, cnConnection)
                    cmdDelete.CommandTimeout = 15
                    cmdDelete.Parameters.AddWithValue("@ID", intID)
                    ' The affected-row count is ignored, so deleting an ID that does not exist
                    ' completes without error.
                    cmdDelete.ExecuteNonQuery()
                End Using
                ' The Using block also disposes the connection when ExecuteNonQuery throws, so the
                ' connection is released on both paths.
                cnConnection.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbItemClassComponent.Delete: " & _
                                           "Error deleting data from table ""ItemClassComponent"": " & _
                                           ex.Message, ex)
        End Try

    End Sub

    '''<summary>
    '''Delete an existing row in table "ItemClassComponent".
    '''</summary>
    Friend Shared Sub Delete(scConnection As SqlConnection,
                              intID As Integer)

        ' scConnection must already be open, because ExecuteNonQuery does not open it. If a
        ' transaction is active on that connection, the command has none assigned, and SqlClient
        ' then rejects it with an InvalidOperationException, which arrives here wrapped.
        Try
            Const strSQL As String = "DELETE FROM [ItemClassComponent] WHERE [ID] = @ID"
            Using cmdDelete As New SqlCommand(strSQL, scConnection)
                cmdDelete.CommandTimeout = 15
                cmdDelete.Parameters.AddWithValue("@ID", intID)
                cmdDelete.ExecuteNonQuery()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbItemClassComponent.Delete: " & _
                                           "Error deleting data from table ""ItemClassComponent"": " & _
                                           ex.Message, ex)
        End Try

    End Sub

    '''<summary>
    '''Delete an existing row in table "ItemClassComponent".
    '''</summary>
    Friend Shared Sub Delete(scConnection As SqlConnection,
                              stTransaction As SqlTransaction,
                              intID As Integer)

        ' The delete runs inside stTransaction, so it becomes permanent only when the caller
        ' commits and is undone by a rollback.
        Try
            Const strSQL As String = "DELETE FROM [ItemClassComponent] WHERE [ID] = @ID"
            Using cmdDelete As New SqlCommand(strSQL, scConnection, stTransaction)
                cmdDelete.CommandTimeout = 15
                cmdDelete.Parameters.AddWithValue("@ID", intID)
                cmdDelete.ExecuteNonQuery()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbItemClassComponent.Delete: " & _
                                           "Error deleting data from table ""ItemClassComponent"": " & _
                                           ex.Message, ex)
        End Try

    End Sub

    '''<summary>
    '''Retrieve a DataRow from a DataTable with filtering.
    '''</summary>
    Friend Shared Function LookupDataRowFromTable(dtTable As clsDtItemClassComponent, _
                                                ParamArray aspParams() As SqlParameter) _
                                As clsDbItemClassComponent.clsDrItemClassComponent
        ' The filter is built as a DataColumn expression string, because DataTable.Select cannot
        ' take SqlParameters; each value is therefore written into the text as a literal.
        Try

            ' Parameters are joined with AND, as in the database queries. An empty list gives an
            ' empty filter, and Select then returns all rows, so the first row of the table comes
            ' back.
            Dim aastrWhere As New List(Of String)
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. " & _
                                                   "Parameter: " & spParam.ParameterName)
                ElseIf TypeOf spParam.Value Is String Then
                    ' Substring(1) removes only the leading '@', and the column name is not
                    ' bracketed. Quotes inside the value are doubled: "O'Ring" becomes Detail1 =
                    ' 'O''Ring'. This is an exact match, not LIKE.
                    aastrWhere.Add(spParam.ParameterName.Substring(1) & _
                                   " = '" & CStr(spParam.Value).Replace("'", "''") & "'")
                ElseIf TypeOf spParam.Value Is Boolean Then
                    ' A Boolean becomes the text 'True' or 'False', which the expression engine
                    ' converts when it compares it with a Boolean column.
                    aastrWhere.Add(spParam.ParameterName.Substring(1) & _
                                   " = '" & CStr(CBool(spParam.Value)) & "'")
                ElseIf TypeOf spParam.Value Is Date Then
                    ' Dates are written as #yyyy-MM-ddTHH:mm:ss.fffffff# with the invariant
                    ' culture, so the same filter text is produced whatever the current culture
                    ' is, and the seven fraction digits keep the full DateTime precision.
                    aastrWhere.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.DateTimeFormat, _
                                                  spParam.ParameterName.Substring(1) & " = #{0:yyyy-MM-ddTHH:mm:ss.fffffff}#", _
                                                  spParam.Value))
                ElseIf IsNumeric(spParam.Value) Then
                    ' String values never reach this branch, because they are handled above.
                    ' Numbers are written with the invariant culture, so 12.5 stays "12.5" and is
                    ' never written with a culture-specific decimal comma.
                    aastrWhere.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.NumberFormat, _
                                                  spParam.ParameterName.Substring(1) & " = {0}", _
                                                  spParam.Value))
                Else
                    ' DBNull and any other unsupported type end up here. A Nothing value also gets
                    ' here, because IsNumeric returns False for it, and its GetType call then
                    ' raises NullReferenceException; the outer Catch wraps that exception.
                    Throw New ApplicationException("Cannot select by data type '" & _
                                                  spParam.Value.GetType.ToString & _
                                                  "' on field [" & spParam.ParameterName.Substring(1) & "]")
                End If
            Next
            ' Select returns the matching rows of the in-memory table; no database access happens
            ' here.
            Dim adrTemp As clsDbItemClassComponent.clsDrItemClassComponent() =
             dtTable.Select(String.Join(" AND ", aastrWhere.ToArray))
            ' No match gives Nothing rather than an exception, so callers must check the result.
            If adrTemp Is Nothing OrElse adrTemp.Length = 0 Then
                Return Nothing
            End If
            ' Only the first row of the Select result is returned; any further matches are
            ' ignored.
            Return adrTemp(0)
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbItemClassComponent.LookupDataRowFromTable: " & _
                                          "Error filtering data in table ""ItemClassComponent"": " & _
                                          ex.Message, ex)
        End Try

    End Function

    '''<summary>
    '''Retrieve a DataTable from a DataTable with filtering.
    '''</summary>
    Friend Shared Function LookupDataTableFromTable(dtTable As clsDtItemClassComponent, _
                                                ParamArray aspParams() As SqlParameter) _
                                As clsDbItemClassComponent.clsDtItemClassComponent
        Try
            ' A new, empty typed table that receives copies of the matches, leaving dtTable
            ' unchanged.
            Dim dtReturn As New clsDbItemClassComponent.clsDtItemClassComponent
            Dim aastrWhere As New List(Of String)
            ' Uses the same parameter-to-expression rules as LookupDataRowFromTable, so types
            ' other than String, Boolean, Date and numeric are rejected.
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. " & _
                                                   "Parameter: " & spParam.ParameterName)
                ElseIf TypeOf spParam.Value Is String Then
                    aastrWhere.Add(spParam.ParameterName.Substring(1) & _
                                   " = '" & CStr(spParam.Value).Replace("'", "''") & "'")
                ElseIf TypeOf spParam.Value Is Boolean Then
                    aastrWhere.Add(spParam.ParameterName.Substring(1) & _
                                   " = '" & CStr(CBool(spParam.Value)) & "'")
                ElseIf TypeOf spParam.Value Is Date Then
                    aastrWhere.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.DateTimeFormat, _
                                                  spParam.ParameterName.Substring(1) & " = #{0:yyyy-MM-ddTHH:mm:ss.fffffff}#", _
                                                  spParam.Value))
                ElseIf IsNumeric(spParam.Value) Then
                    aastrWhere.Add(String.Format(System.Globalization.CultureInfo.InvariantCulture.NumberFormat, _
                                                  spParam.ParameterName.Substring(1) & " = {0}", _
                                                  spParam.Value))
                Else
                    Throw New ApplicationException("Cannot select by data type '" & _
                                                  spParam.Value.GetType.ToString & _
                                                  "' on field [" & spParam.ParameterName.Substring(1) & "]")
                End If
            Next
            ' An empty parameter list gives an empty filter and selects every row, so the result
            ' is a full copy of dtTable.
            Dim adrTemp As clsDbItemClassComponent.clsDrItemClassComponent() =
             dtTable.Select(String.Join(" AND ", aastrWhere.ToArray))
            If Not adrTemp Is Nothing Then
                For Each drTemp As clsDbItemClassComponent.clsDrItemClassComponent In adrTemp
                    ' ImportRow copies the values and RowState of each row into dtReturn; the
                    ' source rows stay in dtTable.
                    dtReturn.ImportRow(drTemp)
                Next
            End If
            ' The result is never Nothing; when no row matches, an empty table is returned.
            Return dtReturn
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbItemClassComponent.LookupDataTableFromTable: " & _
                                          "Error filtering data in table ""ItemClassComponent"": " & _
                                          ex.Message, ex)
        End Try

    End Function

    Partial Friend Class clsDtItemClassComponent
        Inherits TypedTableBase(Of clsDbItemClassComponent.clsDrItemClassComponent)

    End Class

End Class
