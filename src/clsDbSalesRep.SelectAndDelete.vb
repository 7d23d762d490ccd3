' Reads and deletes rows of the SalesRep table over SqlClient, and finds rows in an already loaded
' clsDtSalesRep. Each read builds a SELECT over the same twelve columns. It may add a WHERE clause
' built from the parameter names and an ORDER BY text. It then fills a new clsDsSalesRep under the
' table name SalesRep, using the caller's connection and transaction. Deletes run a parameterised
' DELETE by ID, either on a connection they open themselves or on one the caller supplies. Every
' method rethrows ThreadAbortException unchanged and wraps any other exception in an
' ApplicationException that keeps the original as its inner exception.
Partial Friend NotInheritable Class clsDbSalesRep

    ' Methods:
    '   GetDataSetSort
    '   GetDataSet                  (params)
    '   GetDataSetSort              (params)
    '   GetDataSetLike              (params)
    '   GetDataSetLikeSort          (params)
    '   GetDataSet                  (by primary key)
    '   GetRecord                   (by primary key)
    '   GetRecord                   (params)
    '   GetRecordLike               (params)
    '   Delete                      (by primary key)
    '   LookupDataRowFromTable      (params)

    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction) As clsDsSalesRep

        ' Returns all records from the database table in the given order
        ' Returns zero or more rows

        Dim strSQL As String

        Try

            ' strOrderBy is appended to the SQL text exactly as given, so it must be a valid ORDER
            ' BY list for this table, such as "[Name], [ID] DESC". An empty string leaves a bare
            ' ORDER BY, which the server rejects with a syntax error that surfaces as the wrapped
            ' exception below.
            strSQL = "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], " & _
                "[PercentOfSale], [PercentOfProfit], [FixedRate], [EmailAddress], " & _
                "[DBTimeStamp], [Telephone] FROM [SalesRep] ORDER BY " & strOrderBy

            ' Fill opens the connection if it is closed and returns it to its earlier state
            ' afterwards, so callers may pass either an open or a closed connection. When the
            ' connection already has a transaction under way, stTransaction must be that
            ' transaction, or SqlClient refuses to run the command.
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                With scCommand
                    ' The timeout is in seconds. A query still running after 15 seconds fails with
                    ' a timeout error that the Catch below wraps.
                    .CommandTimeout = 15

                    Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        With sdaDataAdapter
                            GetDataSetSort = New clsDsSalesRep()
                            ' Fill loads the result rows into the dataset's table named SalesRep
                            ' and adds that table if the dataset lacks it. When nothing matches, a
                            ' dataset still comes back, holding an empty table.
                            .Fill(GetDataSetSort, "SalesRep")
                        End With
                    End Using

                End With
            End Using

        Catch ex2 As Threading.ThreadAbortException
            ' Rethrown as is, so an aborting thread is not reported as a data retrieval error.
            Throw

        Catch ex As Exception
            ' The original exception is kept as InnerException, and its message is appended so the
            ' caller sees the underlying reason next to the table name.
            Throw New ApplicationException("clsDbSalesRep.GetDataSet: Error retrieving data from " & _
                "table """ & "SalesRep" & """: " & ex.Message, ex)

        End Try

    End Function

    Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsSalesRep

        ' Returns a list of records from the database table
        ' Returns zero or more rows, depending on whether any records are matched

        Dim astrWhere As List(Of String)
        Dim sp As SqlClient.SqlParameter

        Dim strSQL As String

        Try

            astrWhere = New List(Of String)

            strSQL = "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], " & _
                "[PercentOfSale], [PercentOfProfit], [FixedRate], [EmailAddress], " & _
                "[DBTimeStamp], [Telephone] FROM [SalesRep]"

            For Each sp In aspParams
                ' Names must start with '@' because the same name is written into the SQL as the
                ' placeholder, and SqlClient binds each placeholder to the parameter of that name.
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException( _
                    "Parameter name missing leading '@'. Parameter: " & sp.ParameterName)

                ' Trim removes '@' from both ends, so '@StoreID' becomes the bracketed column
                ' [StoreID]. A name that is not a SalesRep column fails at the server with an
                ' invalid column error, which is wrapped below.
                astrWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            Next

            If astrWhere.Count > 0 Then
                ' Join is the Visual Basic string function. With a single condition no AND
                ' appears, giving for example " WHERE [ID] = @ID".
                strSQL &= " WHERE " & Join(astrWhere.ToArray(), " AND ")
            End If

            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                With scCommand
                    .CommandTimeout = 15
                    ' The caller's parameters are added with the types, sizes and values they
                    ' already carry, and each placeholder in the WHERE text resolves to the
                    ' parameter of the same name.
                    .Parameters.AddRange(aspParams)

                    Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        With sdaDataAdapter
                            GetDataSet = New clsDsSalesRep()
                            .Fill(GetDataSet, "SalesRep")
                        End With
                    End Using

                End With
            End Using

        Catch ex2 As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbSalesRep.GetDataSet: Error retrieving data from " & _
                "table """ & "SalesRep" & """: " & ex.Message, ex)

        End Try

    End Function

    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsSalesRep

        ' Returns a list of records from the database table
        ' Returns zero or more rows, depending on whether any records are matched

        Dim astrWhere As List(Of String)
        Dim sp As SqlClient.SqlParameter

        Dim strSQL As String

        Try

            astrWhere = New List(Of String)

            strSQL = "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], " & _
                "[PercentOfSale], [PercentOfProfit], [FixedRate], [EmailAddress], " & _
                "[DBTimeStamp], [Telephone] FROM [SalesRep]"

            For Each sp In aspParams
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException( _
                    "Parameter name missing leading '@'. Parameter: " & sp.ParameterName)

                astrWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            Next

            If astrWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(astrWhere.ToArray(), " AND ")
            End If

            ' ORDER BY has to follow WHERE, so it is appended only after the conditions. With no
            ' parameters the result is a plain sorted SELECT of all rows.
            strSQL &= " ORDER BY " & strOrderBy

            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                With scCommand
                    .CommandTimeout = 15
                    .Parameters.AddRange(aspParams)

                    Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        With sdaDataAdapter
                            GetDataSetSort = New clsDsSalesRep()
                            .Fill(GetDataSetSort, "SalesRep")
                        End With
                    End Using

                End With
            End Using

        Catch ex2 As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbSalesRep.GetDataSet: Error retrieving data from " & _
                "table """ & "SalesRep" & """: " & ex.Message, ex)

        End Try

    End Function

    Friend Shared Function GetDataSetLike(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsSalesRep

        ' Returns a list of records from the database table.
        ' Each parameter is treated as a LIKE condition.
        ' Returns zero or more rows, depending on whether any records are matched

        Dim astrWhere As List(Of String)
        Dim sp As SqlClient.SqlParameter

        Dim strSQL As String

        Try

            astrWhere = New List(Of String)

            strSQL = "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], " & _
                "[PercentOfSale], [PercentOfProfit], [FixedRate], [EmailAddress], " & _
                "[DBTimeStamp], [Telephone] FROM [SalesRep]"

            For Each sp In aspParams
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException( _
                    "Parameter name missing leading '@'. Parameter: " & sp.ParameterName)

                ' The branch is chosen by the runtime type of Value, not by the parameter's
                ' SqlDbType. A string-typed parameter whose Value is DBNull.Value therefore takes
                ' the '=' branch.
                If TypeOf sp.Value Is String Then
                    astrWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                Else
                    astrWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next

            If astrWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(astrWhere.ToArray(), " AND ")
            End If

            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                With scCommand
                    .CommandTimeout = 15
                    .Parameters.AddRange(aspParams)

                    Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        With sdaDataAdapter
                            GetDataSetLike = New clsDsSalesRep()
                            .Fill(GetDataSetLike, "SalesRep")
                        End With
                    End Using

                End With
            End Using

        Catch ex2 As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbSalesRep.GetDataSet: Error retrieving data from " & _
                "table """ & "SalesRep" & """: " & ex.Message, ex)

        End Try

    End Function

    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsSalesRep

        ' Returns a list of records from the database table.
        ' Each parameter is treated as a LIKE condition.
        ' Returns zero or more rows, depending on whether any records are matched

        Dim astrWhere As List(Of String)
        Dim sp As SqlClient.SqlParameter

        Dim strSQL As String

        Try

            astrWhere = New List(Of String)

            strSQL = "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], " & _
                "[PercentOfSale], [PercentOfProfit], [FixedRate], [EmailAddress], " & _
                "[DBTimeStamp], [Telephone] FROM [SalesRep]"

            For Each sp In aspParams
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException( _
                    "Parameter name missing leading '@'. Parameter: " & sp.ParameterName)

                If TypeOf sp.Value Is String Then
                    astrWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                Else
                    astrWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next

            If astrWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(astrWhere.ToArray(), " AND ")
            End If

            strSQL &= " ORDER BY " & strOrderBy

            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                With scCommand
                    .CommandTimeout = 15
                    .Parameters.AddRange(aspParams)

                    Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        With sdaDataAdapter
                            GetDataSetLikeSort = New clsDsSalesRep()
                            .Fill(GetDataSetLikeSort, "SalesRep")
                        End With
                    End Using

                End With
            End Using

        Catch ex2 As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbSalesRep.GetDataSet: Error retrieving data from " & _
                "table """ & "SalesRep" & """: " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' The WHERE clause is fixed on ID, so no parameter names are checked or turned into columns.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As Integer) As clsDsSalesRep

        ' Retrieves a record from the database table by primary key field
        ' Returns a dataset containing zero or one rows

        Dim strSQL As String

        Try

            strSQL = "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], " & _
                "[PercentOfSale], [PercentOfProfit], [FixedRate], [EmailAddress], " & _
                "[DBTimeStamp], [Telephone] FROM [SalesRep] WHERE [ID] = @ID"

            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                With scCommand
                    .CommandTimeout = 15
                    ' AddWithValue infers an int parameter from the Integer argument, matching the
                    ' @ID placeholder in the fixed SQL.
                    .Parameters.AddWithValue("@ID", intID)

                    Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        With sdaDataAdapter
                            GetDataSet = New clsDsSalesRep()
                            .Fill(GetDataSet, "SalesRep")
                        End With
                    End Using

                End With
            End Using

        Catch ex2 As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbSalesRep.GetDataSet: Error retrieving data from " & _
                "table """ & "SalesRep" & """: " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Runs the same query as the ID overload of GetDataSet and differs only in the method label of
    ''' its error message. The result is a whole dataset, not a row, so callers read row 0 of its
    ''' SalesRep table only after checking the row count.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As Integer) As clsDsSalesRep

        ' Retrieves a record from the database table by primary key field
        ' Returns a dataset containing zero or one rows

        Dim strSQL As String

        Try

            strSQL = "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], " & _
                "[PercentOfSale], [PercentOfProfit], [FixedRate], [EmailAddress], " & _
                "[DBTimeStamp], [Telephone] FROM [SalesRep] WHERE [ID] = @ID"

            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                With scCommand
                    .CommandTimeout = 15
                    .Parameters.AddWithValue("@ID", intID)

                    Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        With sdaDataAdapter
                            GetRecord = New clsDsSalesRep()
                            .Fill(GetRecord, "SalesRep")
                        End With
                    End Using

                End With
            End Using

        Catch ex2 As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbSalesRep.GetRecord: Error retrieving data from " & _
                "table """ & "SalesRep" & """: " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Builds the same equality WHERE clause as GetDataSet's parameter overload. Every matching row
    ''' is returned, not just the first.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsSalesRep

        ' Returns a list of records from the database table
        ' Returns zero or more rows, depending on whether any records are matched

        Dim astrWhere As List(Of String)
        Dim sp As SqlClient.SqlParameter

        Dim strSQL As String

        Try

            astrWhere = New List(Of String)

            strSQL = "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], " & _
                "[PercentOfSale], [PercentOfProfit], [FixedRate], [EmailAddress], " & _
                "[DBTimeStamp], [Telephone] FROM [SalesRep]"

            For Each sp In aspParams
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException( _
                    "Parameter name missing leading '@'. Parameter: " & sp.ParameterName)

                astrWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            Next

            If astrWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(astrWhere.ToArray(), " AND ")
            End If

            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                With scCommand
                    .CommandTimeout = 15
                    .Parameters.AddRange(aspParams)

                    Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        With sdaDataAdapter
                            GetRecord = New clsDsSalesRep()
                            .Fill(GetRecord, "SalesRep")
                        End With
                    End Using

                End With
            End Using

        Catch ex2 As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbSalesRep.GetRecord: Error retrieving data from " & _
                "table """ & "SalesRep" & """: " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Applies LIKE to string values and equality to everything else, as GetDataSetLike does. All
    ''' matching rows are returned in the dataset.
    ''' </summary>
    Friend Shared Function GetRecordLike(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsSalesRep

        ' Returns a list of records from the database table.
        ' Each parameter is treated as a LIKE condition.
        ' Returns zero or more rows, depending on whether any records are matched

        Dim astrWhere As List(Of String)
        Dim sp As SqlClient.SqlParameter

        Dim strSQL As String

        Try

            astrWhere = New List(Of String)

            strSQL = "SELECT [HQID], [LastUpdated], [Number], [StoreID], [ID], [Name], " & _
                "[PercentOfSale], [PercentOfProfit], [FixedRate], [EmailAddress], " & _
                "[DBTimeStamp], [Telephone] FROM [SalesRep]"

            For Each sp In aspParams
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException( _
                    "Parameter name missing leading '@'. Parameter: " & sp.ParameterName)

                If TypeOf sp.Value Is String Then
                    astrWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                Else
                    astrWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next

            If astrWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(astrWhere.ToArray(), " AND ")
            End If

            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                With scCommand
                    .CommandTimeout = 15
                    .Parameters.AddRange(aspParams)

                    Using sdaDataAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        With sdaDataAdapter
                            GetRecordLike = New clsDsSalesRep()
                            .Fill(GetRecordLike, "SalesRep")
                        End With
                    End Using

                End With
            End Using

        Catch ex2 As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbSalesRep.GetRecord: Error retrieving data from " & _
                "table """ & "SalesRep" & """: " & ex.Message, ex)

        End Try

    End Function

    ''' <summary>
    ''' Opens its own connection from Settings.RmsConnectionString, so the delete runs outside any
    ''' transaction the caller holds and commits on its own. An ID with no row affects zero rows and
    ''' raises no error, because the count from ExecuteNonQuery is not examined.
    ''' </summary>
    Friend Shared Sub Delete(ByVal intID As Integer)

        ' Delete a record from the database table by primary key

        Dim strSQL As String

        Try

            strSQL = "DELETE FROM [SalesRep] WHERE [ID] = @ID"

            ' The Using block disposes, and so closes, the connection even when ExecuteNonQuery
            ' throws. The explicit Close below covers only the normal path.
            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                With scConnection

                    .Open()

                    Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                        With scCommand
                            .CommandTimeout = 15
                            .Parameters.AddWithValue("@ID", intID)
                            .ExecuteNonQuery()
                        End With
                    End Using

                    .Close()

                End With
            End Using

        Catch ex2 As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbSalesRep.Delete: Error deleting data from " & _
                "table """ & "SalesRep" & """: " & ex.Message, ex)

        End Try

    End Sub

    ''' <summary>
    ''' The connection must already be open, because ExecuteNonQuery does not open it. No
    ''' transaction is set on the command, so this overload fails if that connection has a
    ''' transaction under way.
    ''' </summary>
    Friend Shared Sub Delete(ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Integer)

        ' Delete a record from the database table by primary key

        Dim strSQL As String

        Try

            strSQL = "DELETE FROM [SalesRep] WHERE [ID] = @ID"

            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                With scCommand
                    .CommandTimeout = 15
                    .Parameters.AddWithValue("@ID", intID)
                    .ExecuteNonQuery()
                End With
            End Using

        Catch ex2 As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbSalesRep.Delete: Error deleting data from " & _
                "table """ & "SalesRep" & """: " & ex.Message, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Runs the delete inside the caller's transaction, so it takes effect only when the caller
    ''' commits and is undone on rollback. The connection must be open and stTransaction must belong
    ''' to it.
    ''' </summary>
    Friend Shared Sub Delete(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As Integer)

        ' Delete a record from the database table by primary key

        Dim strSQL As String

        Try

            strSQL = "DELETE FROM [SalesRep] WHERE [ID] = @ID"

            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                With scCommand
                    .CommandTimeout = 15
                    .Parameters.AddWithValue("@ID", intID)
                    .ExecuteNonQuery()
                End With
            End Using

        Catch ex2 As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbSalesRep.Delete: Error deleting data from " & _
                "table """ & "SalesRep" & """: " & ex.Message, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Searches rows already in memory instead of the database. Each parameter becomes a
    ''' DataTable.Select filter term, and the method returns the first row the filter yields, or
    ''' Nothing when none match. Unlike the SQL methods, values are written into the filter text as
    ''' literals, and strings compare by equality, not LIKE.
    ''' </summary>
    Friend Shared Function LookupDataRowFromTable(ByVal dtTable As clsDtSalesRep, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrSalesRep

        Dim astrFilters As New List(Of String)
        Dim adrRows() As clsDrSalesRep
        Dim sp As SqlClient.SqlParameter

        Try

            For Each sp In aspParams
                ' Only the first character is dropped by Substring(1), and the column is not
                ' bracketed. The remainder must therefore be a plain column name of the in-memory
                ' table.
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException( _
                    "Parameter name missing leading '@'. Parameter: " & sp.ParameterName)

                If TypeOf sp.Value Is String Then
                    ' Single quotes inside the text are doubled so the literal stays intact: a
                    ' value x'y becomes Name = 'x''y'.
                    astrFilters.Add(sp.ParameterName.Substring(1) & " = '" & _
                        CStr(sp.Value).Replace("'", "''") & "'")
                ElseIf TypeOf sp.Value Is Boolean Then
                    ' CStr of a Boolean yields True or False, so the term reads, for example, X =
                    ' 'True'.
                    astrFilters.Add(sp.ParameterName.Substring(1) & " = '" & _
                        CStr(CBool(sp.Value)) & "'")
                ElseIf TypeOf sp.Value Is Date Then
                    ' Dates go inside # delimiters, the filter syntax's date literal. They are
                    ' formatted with the invariant culture so the month and day order does not
                    ' follow the machine's regional settings.
                    astrFilters.Add(String.Format(Globalization.CultureInfo.InvariantCulture.DateTimeFormat, _
                        sp.ParameterName.Substring(1) & " = #{0}#", sp.Value))
                ElseIf IsNumeric(sp.Value) Then
                    ' Numbers are formatted with the invariant culture, so the decimal separator
                    ' is always a period: 2.5 gives PercentOfSale = 2.5 even where the local
                    ' culture writes 2,5. This test must come after the String branch, because
                    ' IsNumeric also accepts numeric text such as "12", which would otherwise lose
                    ' its quotes.
                    astrFilters.Add(String.Format(Globalization.CultureInfo.InvariantCulture.NumberFormat, _
                        sp.ParameterName.Substring(1) & " = {0}", sp.Value))
                Else
                    ' Any other value type ends the lookup. This ApplicationException is caught by
                    ' the Catch below and wrapped a second time.
                    Throw New ApplicationException("Cannot select by data type '" & _
                        sp.Value.GetType().ToString() & "' on field [" & sp.ParameterName.Substring(1) & "]")
                End If
            Next

            ' Terms are joined with AND. With no parameters the filter is an empty string, which
            ' Select treats as no filter, so the first row of the whole table is returned. The
            ' DirectCast needs the array from Select to be a clsDrSalesRep array, otherwise it
            ' throws InvalidCastException, which is wrapped below.
            adrRows = DirectCast(dtTable.Select(String.Join(" AND ", astrFilters.ToArray())), clsDrSalesRep())
            If adrRows Is Nothing OrElse adrRows.Length = 0 Then
                Return Nothing
            End If

            ' When several rows match, only the first in Select's result order is returned and the
            ' rest are ignored.
            Return adrRows(0)

        Catch ex2 As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            ' Any error from building the filter, including an unknown column name rejected by
            ' Select, is reported under this method's name with the cause kept as InnerException.
            Throw New ApplicationException("clsDbSalesRep.LookupDataRowFromTable: Error filtering data in " & _
                "table """ & "SalesRep" & """: " & ex.Message, ex)

        End Try

    End Function

End Class
