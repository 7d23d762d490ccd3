' Reads rows from the ItemClass table through a connection and transaction supplied by the caller,
' and returns them as a typed row, table or data set. Every method builds one SELECT over the same
' fixed column list. Some methods then add a WHERE clause built from parameter names, an ORDER BY
' text, or both. Each method fills a new clsDtItemClass or clsDsItemClass through a SqlDataAdapter
' with a 15-second command timeout. The filter overloads get each column name by stripping '@'
' from a parameter name, so every parameter's name must match a column. Any failure other than a
' thread abort is rethrown as an ApplicationException that keeps the original as its inner
' exception.
Partial Friend NotInheritable Class clsDbItemClass

    Friend Shared Function GetDataRowLike(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDrItemClass

        ' Stays Nothing when the query returns no rows, and that Nothing is what the caller
        ' receives.
        Dim drRow As clsDrItemClass = Nothing

        Try
            Dim lstParamList As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [Description], [Dimensions], [Title1], [Title2], [Title3], [ClassType], [DBTimeStamp], [UseComponentPrice], [HQID], [ItemLookupCode], [Notes], [DepartmentID], [CategoryID], [Price], [Cost], [SupplierID], [BarcodeFormat], [SubDescription1], [SubDescription2], [SubDescription3], [TaxID] FROM [ItemClass]"

            ' An empty aspParams adds no conditions, so no WHERE is appended and the first row of
            ' the whole table comes back. With no ORDER BY, which row that is depends on the
            ' server.
            For Each spParam As SqlClient.SqlParameter In aspParams
                Dim strParam As String

                ' This check runs inside the Try, so the ApplicationException thrown here is
                ' caught below and wrapped again with the "Error retrieving data" prefix.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ElseIf TypeOf (spParam.Value) Is String Then
                    ' Trim strips '@' from both ends of the name, so "@Title1" becomes the column
                    ' [Title1] while the placeholder keeps its '@'. Wildcards such as '%' in the
                    ' value act as LIKE patterns, and a value with no wildcard behaves like an
                    ' equality test. A value of Nothing or DBNull is not a String, so it takes the
                    ' '=' branch.
                    lstParamList.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
                Else
                    ' Non-string values such as integers, decimals or booleans are matched with
                    ' plain equality against the column named by the parameter.
                    strParam = "[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName
                    lstParamList.Add(strParam)
                End If
            Next

            If lstParamList.Count > 0 Then
                ' Joining with " AND " means a row must satisfy every condition. Two parameters
                ' give "... FROM [ItemClass] WHERE [A] = @A AND [B] LIKE @B".
                strSQL &= " WHERE " & Join(lstParamList.ToArray, " AND ")
            End If

            ' Passing the transaction lets the read run inside the caller's pending transaction on
            ' this connection. SqlClient rejects a command that lacks the transaction while the
            ' connection has a pending local one.
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                ' 15 seconds replaces the SqlCommand default of 30. When it expires, a
                ' SqlException is raised and then wrapped by the catch below.
                scCommand.CommandTimeout = 15
                ' The same SqlParameter objects are attached that named the conditions above, so
                ' every placeholder in the text has a matching value.
                scCommand.Parameters.AddRange(aspParams)

                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    ' The table is disposed when this block ends, but the returned row still
                    ' belongs to it, and its Table property refers to that table.
                    Using dt As New clsDtItemClass
                        sdaAdapter.Fill(dt)
                        ' Return the first row only
                        If dt.Rows.Count > 0 Then
                            ' The cast relies on clsDtItemClass producing clsDrItemClass rows. Any
                            ' InvalidCastException is wrapped by the general catch.
                            drRow = DirectCast(dt.Rows(0), clsDrItemClass)
                        End If
                    End Using
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' A bare Throw rethrows the thread abort with its stack intact instead of wrapping it
            ' as a data error.
            Throw
        Catch ex As Exception
            ' The original exception's message is appended and it is kept as InnerException, so
            ' the SQL Server error details are preserved.
            Throw New ApplicationException("clsDbItemClass.GetDataRow: Error retrieving data from table ""ItemClass"": " & ex.Message, ex)
        End Try

        Return drRow

    End Function

    ''' <summary>
    ''' Fetches the row whose [ID] equals intID. Only the first row is returned, and the result is
    ''' Nothing when no row has that ID.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As System.Int32) As clsDrItemClass

        Dim drRow As clsDrItemClass = Nothing

        Try
            Dim strSQL As String = "SELECT [ID], [Description], [Dimensions], [Title1], [Title2], [Title3], [ClassType], [DBTimeStamp], [UseComponentPrice], [HQID], [ItemLookupCode], [Notes], [DepartmentID], [CategoryID], [Price], [Cost], [SupplierID], [BarcodeFormat], [SubDescription1], [SubDescription2], [SubDescription3], [TaxID] FROM [ItemClass] WHERE [ID] = @ID"

            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                ' AddWithValue infers the SQL type from the Int32 argument, so @ID is sent as an
                ' int parameter.
                scCommand.Parameters.AddWithValue("@ID", intID)

                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Using dt As New clsDtItemClass
                        sdaAdapter.Fill(dt)
                        ' Return the first row only
                        If dt.Rows.Count > 0 Then
                            drRow = DirectCast(dt.Rows(0), clsDrItemClass)
                        End If
                    End Using
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbItemClass.GetDataRow: Error retrieving data from table ""ItemClass"": " & ex.Message, ex)
        End Try

        Return drRow

    End Function

    ''' <summary>
    ''' Returns every row of ItemClass with no filter and no guaranteed order. An empty table gives
    ''' an empty clsDtItemClass, not Nothing.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction) As clsDtItemClass

        ' dt is assigned only inside the Try. Every catch path throws, so the Return below runs
        ' only after a successful Fill.
        Dim dt As clsDtItemClass

        Try
            Dim strSQL As String = "SELECT [ID], [Description], [Dimensions], [Title1], [Title2], [Title3], [ClassType], [DBTimeStamp], [UseComponentPrice], [HQID], [ItemLookupCode], [Notes], [DepartmentID], [CategoryID], [Price], [Cost], [SupplierID], [BarcodeFormat], [SubDescription1], [SubDescription2], [SubDescription3], [TaxID] FROM [ItemClass]"

            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.CommandTimeout = 15

                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    ' The table is not inside its own Using because it is returned, and the caller
                    ' then owns it.
                    dt = New clsDtItemClass
                    sdaAdapter.Fill(dt)
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbItemClass.GetDataTable: Error retrieving data from table ""ItemClass"": " & ex.Message, ex)
        End Try

        Return dt

    End Function

    ''' <summary>
    ''' strOrderBy is appended verbatim rather than passed as a parameter, so it must be complete
    ''' ORDER BY text such as "[Description] DESC, [ID]". An empty string leaves a bare "ORDER BY",
    ''' which fails at the server and is wrapped below.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction) As clsDtItemClass

        Dim dt As clsDtItemClass

        Try
            Dim strSQL As String = "SELECT [ID], [Description], [Dimensions], [Title1], [Title2], [Title3], [ClassType], [DBTimeStamp], [UseComponentPrice], [HQID], [ItemLookupCode], [Notes], [DepartmentID], [CategoryID], [Price], [Cost], [SupplierID], [BarcodeFormat], [SubDescription1], [SubDescription2], [SubDescription3], [TaxID] FROM [ItemClass] ORDER BY " & strOrderBy

            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.CommandTimeout = 15

                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    dt = New clsDtItemClass
                    sdaAdapter.Fill(dt)
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbItemClass.GetDataTable: Error retrieving data from table ""ItemClass"": " & ex.Message, ex)
        End Try

        Return dt

    End Function

    Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtItemClass

        Dim dt As clsDtItemClass

        Try
            Dim lstParamList As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [Description], [Dimensions], [Title1], [Title2], [Title3], [ClassType], [DBTimeStamp], [UseComponentPrice], [HQID], [ItemLookupCode], [Notes], [DepartmentID], [CategoryID], [Price], [Cost], [SupplierID], [BarcodeFormat], [SubDescription1], [SubDescription2], [SubDescription3], [TaxID] FROM [ItemClass]"

            For Each spParam As SqlClient.SqlParameter In aspParams
                Dim strParam As String

                ' A name without a leading '@' throws before any SQL is sent, and the exception is
                ' then wrapped by the outer catch.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                Else
                    ' String values are compared with '=' here as well, so '%' in a value is
                    ' treated as a literal character.
                    strParam = "[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName
                    lstParamList.Add(strParam)
                End If
            Next

            If lstParamList.Count > 0 Then
                strSQL &= " WHERE " & Join(lstParamList.ToArray, " AND ")
            End If

            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                ' Parameters are attached after the text is built, and their names must match the
                ' placeholders created in the loop.
                scCommand.Parameters.AddRange(aspParams)

                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    dt = New clsDtItemClass
                    sdaAdapter.Fill(dt)
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbItemClass.GetDataTable: Error retrieving data from table ""ItemClass"": " & ex.Message, ex)
        End Try

        Return dt

    End Function

    ''' <summary>
    ''' Combines the equality filter with caller-supplied ordering. The WHERE clause is appended
    ''' first and the ORDER BY last.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtItemClass

        Dim dt As clsDtItemClass

        Try
            Dim lstParamList As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [Description], [Dimensions], [Title1], [Title2], [Title3], [ClassType], [DBTimeStamp], [UseComponentPrice], [HQID], [ItemLookupCode], [Notes], [DepartmentID], [CategoryID], [Price], [Cost], [SupplierID], [BarcodeFormat], [SubDescription1], [SubDescription2], [SubDescription3], [TaxID] FROM [ItemClass]"

            For Each spParam As SqlClient.SqlParameter In aspParams
                Dim strParam As String

                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                Else
                    strParam = "[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName
                    lstParamList.Add(strParam)
                End If
            Next

            If lstParamList.Count > 0 Then
                strSQL &= " WHERE " & Join(lstParamList.ToArray, " AND ")
            End If
            ' This must come after the WHERE clause, because SQL syntax requires ORDER BY to
            ' follow the filter. Reversing the two appends would produce invalid SQL.
            strSQL &= " ORDER BY " & strOrderBy

            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)

                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    dt = New clsDtItemClass
                    sdaAdapter.Fill(dt)
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbItemClass.GetDataTable: Error retrieving data from table ""ItemClass"": " & ex.Message, ex)
        End Try

        Return dt

    End Function

    ''' <summary>
    ''' Same filtering as GetDataRowLike, with LIKE for String values and '=' for all others, but it
    ''' returns every matching row instead of only the first.
    ''' </summary>
    Friend Shared Function GetDataTableLike(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtItemClass

        Dim dt As clsDtItemClass

        Try
            Dim lstParamList As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [Description], [Dimensions], [Title1], [Title2], [Title3], [ClassType], [DBTimeStamp], [UseComponentPrice], [HQID], [ItemLookupCode], [Notes], [DepartmentID], [CategoryID], [Price], [Cost], [SupplierID], [BarcodeFormat], [SubDescription1], [SubDescription2], [SubDescription3], [TaxID] FROM [ItemClass]"

            For Each spParam As SqlClient.SqlParameter In aspParams
                Dim strParam As String

                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ElseIf TypeOf (spParam.Value) Is String Then
                    ' Stripping '@' maps "@ItemLookupCode" to the column [ItemLookupCode]. A value
                    ' like "AB%" then matches every code that starts with AB.
                    lstParamList.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
                Else
                    strParam = "[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName
                    lstParamList.Add(strParam)
                End If
            Next

            If lstParamList.Count > 0 Then
                ' With no parameters this is skipped, and the whole table is returned.
                strSQL &= " WHERE " & Join(lstParamList.ToArray, " AND ")
            End If

            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)

                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    dt = New clsDtItemClass
                    sdaAdapter.Fill(dt)
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbItemClass.GetDataTable: Error retrieving data from table ""ItemClass"": " & ex.Message, ex)
        End Try

        Return dt

    End Function

    ''' <summary>
    ''' Combines the LIKE/equality filter of GetDataTableLike with a caller-supplied ORDER BY, which
    ''' is appended after the WHERE clause.
    ''' </summary>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDtItemClass

        Dim dt As clsDtItemClass

        Try
            Dim lstParamList As New List(Of String)
            Dim strSQL As String = "SELECT [ID], [Description], [Dimensions], [Title1], [Title2], [Title3], [ClassType], [DBTimeStamp], [UseComponentPrice], [HQID], [ItemLookupCode], [Notes], [DepartmentID], [CategoryID], [Price], [Cost], [SupplierID], [BarcodeFormat], [SubDescription1], [SubDescription2], [SubDescription3], [TaxID] FROM [ItemClass]"

            For Each spParam As SqlClient.SqlParameter In aspParams
                Dim strParam As String

                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ElseIf TypeOf (spParam.Value) Is String Then
                    lstParamList.Add("[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & spParam.ParameterName)
                Else
                    strParam = "[" & spParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & spParam.ParameterName
                    lstParamList.Add(strParam)
                End If
            Next

            If lstParamList.Count > 0 Then
                strSQL &= " WHERE " & Join(lstParamList.ToArray, " AND ")
            End If
            ' Appended after the optional WHERE clause so the statement stays valid when no
            ' parameters are given.
            strSQL &= " ORDER BY " & strOrderBy

            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)

                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    dt = New clsDtItemClass
                    sdaAdapter.Fill(dt)
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbItemClass.GetDataTable: Error retrieving data from table ""ItemClass"": " & ex.Message, ex)
        End Try

        Return dt

    End Function

    ''' <summary>
    ''' Returns a table with every row whose [ID] equals intID, which is empty when none match,
    ''' instead of the single row that GetDataRow returns.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As System.Int32) As clsDtItemClass

        Dim dt As clsDtItemClass

        Try
            Dim strSQL As String = "SELECT [ID], [Description], [Dimensions], [Title1], [Title2], [Title3], [ClassType], [DBTimeStamp], [UseComponentPrice], [HQID], [ItemLookupCode], [Notes], [DepartmentID], [CategoryID], [Price], [Cost], [SupplierID], [BarcodeFormat], [SubDescription1], [SubDescription2], [SubDescription3], [TaxID] FROM [ItemClass] WHERE [ID] = @ID"

            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                ' The ID is passed as a parameter, so no value text enters the SQL string.
                scCommand.Parameters.AddWithValue("@ID", intID)

                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    dt = New clsDtItemClass
                    sdaAdapter.Fill(dt)
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbItemClass.GetDataTable: Error retrieving data from table ""ItemClass"": " & ex.Message, ex)
        End Try

        Return dt

    End Function

    ''' <summary>
    ''' Filters by ID and applies strOrderBy verbatim. The ordering only affects the result when
    ''' more than one row shares the ID.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction, ByVal intID As System.Int32) As clsDtItemClass

        Dim dt As clsDtItemClass

        Try
            ' The ORDER BY text is concatenated after the fixed WHERE clause, so strOrderBy must
            ' be a valid ORDER BY list and cannot be empty.
            Dim strSQL As String = "SELECT [ID], [Description], [Dimensions], [Title1], [Title2], [Title3], [ClassType], [DBTimeStamp], [UseComponentPrice], [HQID], [ItemLookupCode], [Notes], [DepartmentID], [CategoryID], [Price], [Cost], [SupplierID], [BarcodeFormat], [SubDescription1], [SubDescription2], [SubDescription3], [TaxID] FROM [ItemClass] WHERE [ID] = @ID" & " ORDER BY " & strOrderBy

            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddWithValue("@ID", intID)

                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    dt = New clsDtItemClass
                    sdaAdapter.Fill(dt)
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbItemClass.GetDataTable: Error retrieving data from table ""ItemClass"": " & ex.Message, ex)
        End Try

        Return dt

    End Function

    ''' <summary>
    ''' Loads every ItemClass row into a new clsDsItemClass, with no filter and no order.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction) As clsDsItemClass

        Dim ds As clsDsItemClass

        Try
            Dim strSQL As String = "SELECT [ID], [Description], [Dimensions], [Title1], [Title2], [Title3], [ClassType], [DBTimeStamp], [UseComponentPrice], [HQID], [ItemLookupCode], [Notes], [DepartmentID], [CategoryID], [Price], [Cost], [SupplierID], [BarcodeFormat], [SubDescription1], [SubDescription2], [SubDescription3], [TaxID] FROM [ItemClass]"

            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.CommandTimeout = 15

                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    ds = New clsDsItemClass
                    ' Passing "ItemClass" as the source table name makes Fill load rows into the
                    ' data set's table of that name. If no table with that name exists, Fill
                    ' creates one.
                    sdaAdapter.Fill(ds, "ItemClass")
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' The wrapped message names GetDataSet, and the original exception is kept as
            ' InnerException.
            Throw New ApplicationException("clsDbItemClass.GetDataSet: Error retrieving data from table ""ItemClass"": " & ex.Message, ex)
        End Try

        Return ds

    End Function

    ''' <summary>
    ''' Same as GetDataSet but adds ORDER BY with strOrderBy concatenated as given, so the caller
    ''' must supply valid column text.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal stTransaction As SqlClient.SqlTransaction) As clsDsItemClass

        Dim ds As clsDsItemClass

        Try
            Dim strSQL As String = "SELECT [ID], [Description], [Dimensions], [Title1], [Title2], [Title3], [ClassType], [DBTimeStamp], [UseComponentPrice], [HQID], [ItemLookupCode], [Notes], [DepartmentID], [CategoryID], [Price], [Cost], [SupplierID], [BarcodeFormat], [SubDescription1], [SubDescription2], [SubDescription3], [TaxID] FROM [ItemClass] ORDER BY " & strOrderBy

            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                scCommand.CommandTimeout = 15

                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    ds = New clsDsItemClass
                    ' Filling by table name places the ordered rows into the "ItemClass" table of
                    ' the data set, in the order the query returns them.
                    sdaAdapter.Fill(ds, "ItemClass")
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbItemClass.GetDataSet: Error retrieving data from table ""ItemClass"": " & ex.Message, ex)
        End Try

        Return ds

    End Function

End Class
