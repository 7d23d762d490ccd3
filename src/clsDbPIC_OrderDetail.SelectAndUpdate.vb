' Reads and updates rows of the [PIC_OrderDetail] table through ADO.NET. Each shared method runs
' one SQL command with a 15-second timeout and releases its connection, command and adapter
' objects through Using blocks. Callers give criteria as SqlParameter objects whose names double
' as column names: the name without its '@' becomes the bracketed column, and the parameter itself
' carries the value, so criteria values travel as parameters rather than in the SQL text. The
' readers open their own connection from Settings.RmsConnectionString and fill a new
' clsDtPIC_OrderDetail, returning either the table or its first row cast to clsDrPIC_OrderDetail,
' while Update runs on a connection and optional transaction the caller supplies. Every failure
' other than a thread abort is rethrown as an ApplicationException naming the method and table,
' with the original as inner exception.
Partial Friend NotInheritable Class clsDbPIC_OrderDetail


    ' *******************************************************************************************
    ' 
    ' Update
    ' 
    ' Description:
    '   Updates an existing record in the table [PIC_OrderDetail]
    '   with the values provided in the parameter array.
    ' 
    ' Parameters:
    '   scConnection:   An open SqlConnection object that specifies
    '                   the connection to the database.
    '   stTransaction:  An active SqlTransaction object if the
    '                   query is to be executed in the context of a
    '                   transaction; or null (Nothing in Visual Basic)
    '                   otherwise.
    '   intID           [System.Int32].
    '   aspParams       A series of 0 or more SqlParameter objects
    '                   containing the values to be used in the update.
    ' 
    ' *******************************************************************************************
    Friend Shared Sub Update( _
            ByVal scConnection As SqlClient.SqlConnection, _
            ByVal stTransaction As SqlClient.SqlTransaction, _
            ByVal intID As System.Int32, _
            ByVal ParamArray aspParams() As SqlClient.SqlParameter)

        ' Collects one "[Column] = @Column" assignment per parameter; joined with commas, these
        ' form the SET list.
        Dim lstFieldsBuffer As New List(Of String)

        Dim strQuery As String

        Try
            ' Verify parameters
            For Each pParam As SqlClient.SqlParameter In aspParams
                ' A name without '@' cannot be split into a column name and a placeholder, so it
                ' is rejected. Because this happens inside the Try, the exception is caught below
                ' and wrapped in a second ApplicationException.
                If Not pParam.ParameterName.StartsWith("@") Then Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & pParam.ParameterName)

                ' TrimStart removes only leading '@' characters, so a parameter named "@Status"
                ' yields "[Status] = @Status".
                lstFieldsBuffer.Add("[" & pParam.ParameterName.TrimStart("@"c) & "] = " & pParam.ParameterName)
            Next

            ' Build query
            strQuery = "UPDATE [PIC_OrderDetail] SET " & _
                String.Join(", ", lstFieldsBuffer.ToArray()) & _
                " WHERE [ID] = @ID"

            ' Example: parameters @Status and @DateOut with intID = 7 give "UPDATE
            ' [PIC_OrderDetail] SET [Status] = @Status, [DateOut] = @DateOut WHERE [ID] = @ID",
            ' with @ID bound to 7. The command runs on the caller's connection and, when
            ' stTransaction is not Nothing, inside that transaction, so the caller decides when it
            ' commits; this method neither opens nor closes the connection.
            Using scCommand As New SqlClient.SqlCommand(strQuery, scConnection, stTransaction)
                With scCommand
                    .CommandTimeout = 15

                    ' @ID is added with the explicit type SqlDbType.Int and fills the WHERE [ID] =
                    ' @ID placeholder, while the caller's parameters fill the SET placeholders.
                    .Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    .Parameters.AddRange(aspParams)

                    ' The affected-row count returned by ExecuteNonQuery is discarded, so an ID
                    ' that matches no row completes without any error.
                    .ExecuteNonQuery()
                End With
            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' A thread abort is rethrown unchanged, so it keeps its own type instead of being
            ' wrapped like every other error.
            Throw
        Catch ex As Exception
            ' Wrapping keeps the original exception as InnerException and appends its message, so
            ' callers see both the method name and the database error text.
            Throw New ApplicationException( _
                "clsDbPIC_OrderDetail.Update: Error updating record in table ""PIC_OrderDetail"": " & _
                ex.Message, ex)

        End Try

    End Sub

#Region "Getters"

    ' *******************************************************************************************
    ' 
    ' GetDataRow
    ' 
    ' Description:
    '   Returns the first record found in the table.
    ' 
    ' *******************************************************************************************
    Friend Shared Function GetDataRow() As clsDrPIC_OrderDetail
        ' Stays Nothing when the table is empty, so callers must test for Nothing rather than
        ' expect an exception.
        Dim drReturn As clsDrPIC_OrderDetail = Nothing

        ' The query has no WHERE or ORDER BY, so the row returned as "first" is whichever row the
        ' server sends first; the query itself fixes no order.
        Const SELECT_QUERY As String = "SELECT [ID], [OrderID], [ItemID], [DateOut], [UserID], [SerialID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [Status] FROM [PIC_OrderDetail]"

        Try
            ' Each reader opens its own connection, so it runs outside any transaction the caller
            ' may hold for Update.
            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()

                Using scCommand As New SqlClient.SqlCommand(SELECT_QUERY, scConnection)
                    scCommand.CommandTimeout = 15

                    ' The connection is already open, so Fill leaves it open after loading the
                    ' rows; the Close below then shuts it.
                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        ' Perform select
                        Using dtTable As New clsDtPIC_OrderDetail
                            sdaAdapter.Fill(dtTable)
                            ' Only row 0 is kept. Any further rows are ignored, although the full
                            ' result is still read into dtTable.
                            If dtTable.Rows.Count > 0 _
            Then drReturn = CType(dtTable.Rows(0), clsDrPIC_OrderDetail)

                        End Using
                    End Using
                End Using
                scConnection.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbPIC_OrderDetail.GetDataRow: Error retrieving data from table ""PIC_OrderDetail"": " & _
                ex.Message, ex)
        End Try

        Return drReturn
    End Function

    ' *******************************************************************************************
    ' 
    ' GetDataRow
    ' 
    ' Description:
    '   Returns a single object based on values provided in the parameter array.
    ' 
    ' Parameters:
    '   aspParams       A series of 0 or more SqlParameter objects containing search key values.
    ' 
    ' *******************************************************************************************
    Friend Shared Function GetDataRow( _
            ByVal ParamArray aspParams() As SqlClient.SqlParameter _
        ) As clsDrPIC_OrderDetail

        ' Remains Nothing unless at least one row matches the criteria.
        Dim drReturn As clsDrPIC_OrderDetail = Nothing

        Try
            ' Holds one "[Column] = @Column" test per parameter; the tests are later joined with
            ' AND.
            Dim lstFieldsBuffer As New List(Of String)

            Const SELECT_QUERY As String = "SELECT [ID], [OrderID], [ItemID], [DateOut], [UserID], [SerialID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [Status] FROM [PIC_OrderDetail]"
            Dim strQuery As String = SELECT_QUERY

            ' Build the WHERE clause
            For Each pParam As SqlClient.SqlParameter In aspParams
                ' Applies the same '@' rule as Update, and the exception raised here is wrapped by
                ' the catch below.
                If Not pParam.ParameterName.StartsWith("@") Then Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & pParam.ParameterName)

                ' Trim, unlike the TrimStart in Update, strips '@' from both ends of the name.
                ' Example: "@OrderID" gives "[OrderID] = @OrderID".
                lstFieldsBuffer.Add("[" & pParam.ParameterName.Trim("@"c) & "] = " & pParam.ParameterName)
            Next
            ' With zero parameters no WHERE is added and the whole table is read, so the call
            ' behaves like the parameterless GetDataRow. Two parameters, @OrderID and @ItemID,
            ' give "... WHERE [OrderID] = @OrderID AND [ItemID] = @ItemID".
            If lstFieldsBuffer.Count > 0 _
                Then strQuery &= " WHERE " & Join(lstFieldsBuffer.ToArray(), " AND ")

            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()

                Using scCommand As New SqlClient.SqlCommand(strQuery, scConnection)
                    scCommand.CommandTimeout = 15
                    ' The caller's parameter objects are attached to the command as they are, so
                    ' their names must match the placeholders written into the WHERE clause.
                    scCommand.Parameters.AddRange(aspParams)

                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        ' Perform select
                        Using dtTable As New clsDtPIC_OrderDetail
                            sdaAdapter.Fill(dtTable)
                            ' As in the parameterless overload, only the first row is returned,
                            ' and no ORDER BY decides which row that is when several match.
                            If dtTable.Rows.Count > 0 _
                                Then drReturn = CType(dtTable.Rows(0), clsDrPIC_OrderDetail)

                        End Using
                    End Using
                End Using
                scConnection.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbPIC_OrderDetail.GetDataRow: Error retrieving data from table ""PIC_OrderDetail"": " & _
                ex.Message, ex)
        End Try

        Return drReturn
    End Function
    ''' <summary>
    ''' Works like the parameter-array GetDataRow, except that string-valued parameters are matched
    ''' with LIKE instead of =, so the caller puts any wildcards into the value itself.
    ''' </summary>
    Friend Shared Function GetDataRowLike( _
            ByVal ParamArray aspParams() As SqlClient.SqlParameter _
        ) As clsDrPIC_OrderDetail

        Dim drReturn As clsDrPIC_OrderDetail = Nothing

        Try
            Dim lstFieldsBuffer As New List(Of String)

            Const SELECT_QUERY As String = "SELECT [ID], [OrderID], [ItemID], [DateOut], [UserID], [SerialID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [Status] FROM [PIC_OrderDetail]"
            Dim strQuery As String = SELECT_QUERY

            ' Build the WHERE clause
            For Each pParam As SqlClient.SqlParameter In aspParams
                If Not pParam.ParameterName.StartsWith("@") Then Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & pParam.ParameterName)

                ' The choice depends on the runtime type of Value. A String such as "AB%" for
                ' @SerialNumber1 gives "[SerialNumber1] LIKE @SerialNumber1", while an Integer 5
                ' for @ItemID, or a Value of Nothing or DBNull, gives "[ItemID] = @ItemID". A
                ' string without % or _ wildcards makes LIKE act essentially as an equality test.
                If TypeOf pParam.Value Is String _
                    Then lstFieldsBuffer.Add("[" & pParam.ParameterName.Trim("@"c) & "] LIKE " & pParam.ParameterName) _
                    Else lstFieldsBuffer.Add("[" & pParam.ParameterName.Trim("@"c) & "] = " & pParam.ParameterName)
            Next
            ' The conditions are ANDed, so each one narrows the result; with no parameters there
            ' is no WHERE at all.
            If lstFieldsBuffer.Count > 0 _
                Then strQuery &= " WHERE " & Join(lstFieldsBuffer.ToArray(), " AND ")

            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()

                Using scCommand As New SqlClient.SqlCommand(strQuery, scConnection)
                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.AddRange(aspParams)

                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        ' Perform select
                        Using dtTable As New clsDtPIC_OrderDetail
                            sdaAdapter.Fill(dtTable)
                            If dtTable.Rows.Count > 0 _
                                Then drReturn = CType(dtTable.Rows(0), clsDrPIC_OrderDetail)

                        End Using
                    End Using
                End Using
                scConnection.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbPIC_OrderDetail.GetDataRow: Error retrieving data from table ""PIC_OrderDetail"": " & _
                ex.Message, ex)
        End Try

        ' Returns Nothing when no row matches; otherwise it returns the first matched row.
        Return drReturn
    End Function

    ' *******************************************************************************************
    ' 
    ' GetDataRow
    ' 
    ' Description:
    '   Returns a single object based on the primary key value passed.
    ' 
    ' Parameters:
    '   intID           [System.Int32].
    ' 
    ' *******************************************************************************************
    Friend Shared Function GetDataRow( _
            ByVal intID As System.Int32) As clsDrPIC_OrderDetail
        Dim drReturn As clsDrPIC_OrderDetail = Nothing

        ' The key filter is fixed in the constant, and only the value of @ID is bound at run time.
        Const SELECT_QUERY As String = "SELECT [ID], [OrderID], [ItemID], [DateOut], [UserID], [SerialID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [Status] FROM [PIC_OrderDetail] WHERE [ID] = @ID"

        Try
            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()

                Using scCommand As New SqlClient.SqlCommand(SELECT_QUERY, scConnection)
                    scCommand.CommandTimeout = 15
                    ' AddWithValue infers the SQL type from the Int32 argument, which gives an int
                    ' parameter matching the explicit SqlDbType.Int used by Update.
                    scCommand.Parameters.AddWithValue("@ID", intID)

                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        ' Perform select
                        Using dtTable As New clsDtPIC_OrderDetail
                            sdaAdapter.Fill(dtTable)
                            ' An ID with no matching row leaves drReturn as Nothing.
                            If dtTable.Rows.Count > 0 _
            Then drReturn = CType(dtTable.Rows(0), clsDrPIC_OrderDetail)

                        End Using
                    End Using
                End Using
                scConnection.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbPIC_OrderDetail.GetDataRow: Error retrieving data from table ""PIC_OrderDetail"": " & _
                ex.Message, ex)
        End Try

        Return drReturn
    End Function

    ' *******************************************************************************************
    ' 
    ' GetDataTable
    ' 
    ' Description:
    '   Returns all records as a collection of objects.
    ' 
    ' *******************************************************************************************
    Friend Shared Function GetDataTable() As clsDtPIC_OrderDetail
        ' Left unassigned until Fill runs; the Return is reached only after that, because every
        ' earlier failure leaves through a Throw.
        Dim dtReturn As clsDtPIC_OrderDetail

        Const SELECT_QUERY As String = "SELECT [ID], [OrderID], [ItemID], [DateOut], [UserID], [SerialID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [Status] FROM [PIC_OrderDetail]"

        Try
            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()

                Using scCommand As New SqlClient.SqlCommand(SELECT_QUERY, scConnection)
                    scCommand.CommandTimeout = 15

                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        ' Perform select
                        dtReturn = New clsDtPIC_OrderDetail
                        ' Unlike the row readers, this table is not inside a Using, because it is
                        ' handed to the caller, who then owns and disposes it. A query that
                        ' matches no rows returns an empty table, never Nothing.
                        sdaAdapter.Fill(dtReturn)
                    End Using
                End Using
                scConnection.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbPIC_OrderDetail.GetDataTable: Error retrieving data from table ""PIC_OrderDetail"": " & _
                ex.Message, ex)
        End Try

        Return dtReturn
    End Function
    ''' <summary>
    ''' Returns all rows ordered by strOrderBy, which is appended verbatim after "ORDER BY " because
    ''' SQL parameters cannot stand for column names. The caller must pass a valid sort clause such
    ''' as "[DateOut] DESC, [ID]". An empty string leaves a bare ORDER BY, which the server rejects,
    ''' and that error surfaces as the wrapped ApplicationException.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String) As clsDtPIC_OrderDetail
        Dim dtReturn As clsDtPIC_OrderDetail

        Const SELECT_QUERY As String = "SELECT [ID], [OrderID], [ItemID], [DateOut], [UserID], [SerialID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [Status] FROM [PIC_OrderDetail] ORDER BY "

        Try
            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()

                Using scCommand As New SqlClient.SqlCommand(SELECT_QUERY & strOrderBy, scConnection)
                    scCommand.CommandTimeout = 15

                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        ' Perform select
                        dtReturn = New clsDtPIC_OrderDetail
                        sdaAdapter.Fill(dtReturn)
                    End Using
                End Using
                scConnection.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbPIC_OrderDetail.GetDataTable: Error retrieving data from table ""PIC_OrderDetail"": " & _
                ex.Message, ex)
        End Try

        Return dtReturn
    End Function

    ' *******************************************************************************************
    ' 
    ' GetDataTable
    ' 
    ' Description:
    '   Returns a collection of objects based on the search criteria values
    '   provided in the parameter array.
    ' 
    ' Parameters:
    '   aspParams       A series of 0 or more SqlParameter objects containing search key values.
    ' 
    ' *******************************************************************************************
    Friend Shared Function GetDataTable( _
            ByVal ParamArray aspParams() As SqlClient.SqlParameter _
        ) As clsDtPIC_OrderDetail

        Dim dtReturn As clsDtPIC_OrderDetail

        Try
            Dim lstFieldsBuffer As New List(Of String)

            Const SELECT_QUERY As String = "SELECT [ID], [OrderID], [ItemID], [DateOut], [UserID], [SerialID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [Status] FROM [PIC_OrderDetail]"
            Dim strQuery As String = SELECT_QUERY

            ' Build the WHERE clause
            For Each pParam As SqlClient.SqlParameter In aspParams
                If Not pParam.ParameterName.StartsWith("@") Then Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & pParam.ParameterName)

                ' Every parameter becomes an exact-match test, whatever its value type;
                ' GetDataTableLike is the variant that uses LIKE for strings.
                lstFieldsBuffer.Add("[" & pParam.ParameterName.Trim("@"c) & "] = " & pParam.ParameterName)
            Next
            ' Zero parameters leave the query without a WHERE, so this returns every row, the same
            ' as the parameterless GetDataTable.
            If lstFieldsBuffer.Count > 0 _
                Then strQuery &= " WHERE " & Join(lstFieldsBuffer.ToArray(), " AND ")

            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()

                Using scCommand As New SqlClient.SqlCommand(strQuery, scConnection)
                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.AddRange(aspParams)

                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        ' Perform select
                        dtReturn = New clsDtPIC_OrderDetail
                        ' Each matching row is loaded, and an empty match yields an empty table
                        ' that the caller owns.
                        sdaAdapter.Fill(dtReturn)
                    End Using
                End Using
                scConnection.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbPIC_OrderDetail.GetDataTable: Error retrieving data from table ""PIC_OrderDetail"": " & _
                 ex.Message, ex)
        End Try

        Return dtReturn
    End Function
    ''' <summary>
    ''' Combines the parameter-array filter of GetDataTable with a caller-supplied sort clause,
    ''' which is concatenated as text in the same way as in the single-argument GetDataTableSort.
    ''' </summary>
    Friend Shared Function GetDataTableSort( _
            ByVal strOrderBy As String, _
            ByVal ParamArray aspParams() As SqlClient.SqlParameter _
        ) As clsDtPIC_OrderDetail

        Dim dtReturn As clsDtPIC_OrderDetail

        Try
            Dim lstFieldsBuffer As New List(Of String)

            Const SELECT_QUERY As String = "SELECT [ID], [OrderID], [ItemID], [DateOut], [UserID], [SerialID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [Status] FROM [PIC_OrderDetail]"

            Dim strQuery As String = SELECT_QUERY

            ' Build the WHERE clause
            For Each pParam As SqlClient.SqlParameter In aspParams
                If Not pParam.ParameterName.StartsWith("@") Then Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & pParam.ParameterName)

                lstFieldsBuffer.Add("[" & pParam.ParameterName.Trim("@"c) & "] = " & pParam.ParameterName)
            Next
            If lstFieldsBuffer.Count > 0 _
                Then strQuery &= " WHERE " & Join(lstFieldsBuffer.ToArray(), " AND ")
            ' SQL requires ORDER BY to follow the WHERE clause, so the sort is appended only after
            ' the conditions. Example: strOrderBy "[DateOut]" with @OrderID gives "... WHERE
            ' [OrderID] = @OrderID ORDER BY [DateOut]".
            strQuery &= " ORDER BY " & strOrderBy

            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()

                Using scCommand As New SqlClient.SqlCommand(strQuery, scConnection)
                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.AddRange(aspParams)

                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        ' Perform select
                        dtReturn = New clsDtPIC_OrderDetail
                        sdaAdapter.Fill(dtReturn)
                    End Using
                End Using
                scConnection.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbPIC_OrderDetail.GetDataTable: Error retrieving data from table ""PIC_OrderDetail"": " & _
                 ex.Message, ex)
        End Try

        Return dtReturn
    End Function
    ''' <summary>
    ''' Returns every row that matches the criteria, comparing String values with LIKE and all other
    ''' values with =, under the same rules as GetDataRowLike.
    ''' </summary>
    Friend Shared Function GetDataTableLike( _
            ByVal ParamArray aspParams() As SqlClient.SqlParameter _
        ) As clsDtPIC_OrderDetail

        Dim dtReturn As clsDtPIC_OrderDetail

        Try
            Dim lstFieldsBuffer As New List(Of String)

            Const SELECT_QUERY As String = "SELECT [ID], [OrderID], [ItemID], [DateOut], [UserID], [SerialID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [Status] FROM [PIC_OrderDetail]"
            Dim strQuery As String = SELECT_QUERY

            ' Build the WHERE clause
            For Each pParam As SqlClient.SqlParameter In aspParams
                If Not pParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pParam.ParameterName)

                ' Example: @SerialNumber1 = "%123" and @Status = 2 give "WHERE [SerialNumber1]
                ' LIKE @SerialNumber1 AND [Status] = @Status".
                If TypeOf pParam.Value Is String _
                    Then lstFieldsBuffer.Add("[" & pParam.ParameterName.Trim("@"c) & "] LIKE " & pParam.ParameterName) _
                    Else lstFieldsBuffer.Add("[" & pParam.ParameterName.Trim("@"c) & "] = " & pParam.ParameterName)
            Next
            If lstFieldsBuffer.Count > 0 _
                Then strQuery &= " WHERE " & Join(lstFieldsBuffer.ToArray(), " AND ")

            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()

                Using scCommand As New SqlClient.SqlCommand(strQuery, scConnection)
                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.AddRange(aspParams)

                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        ' Perform select
                        dtReturn = New clsDtPIC_OrderDetail
                        sdaAdapter.Fill(dtReturn)
                    End Using
                End Using
                scConnection.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbPIC_OrderDetail.GetDataTable: Error retrieving data from table ""PIC_OrderDetail"": " & _
                 ex.Message, ex)
        End Try

        Return dtReturn
    End Function
    ''' <summary>
    ''' Adds a verbatim ORDER BY clause to the LIKE-matching filter of GetDataTableLike; the sort
    ''' text follows the same rules as in GetDataTableSort.
    ''' </summary>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, _
            ByVal ParamArray aspParams() As SqlClient.SqlParameter _
        ) As clsDtPIC_OrderDetail

        Dim dtReturn As clsDtPIC_OrderDetail

        Try
            Dim lstFieldsBuffer As New List(Of String)

            Const SELECT_QUERY As String = "SELECT [ID], [OrderID], [ItemID], [DateOut], [UserID], [SerialID], [SerialNumber1], [SerialNumber2], [SerialNumber3], [Status] FROM [PIC_OrderDetail]"
            Dim strQuery As String = SELECT_QUERY

            ' Build the WHERE clause
            For Each pParam As SqlClient.SqlParameter In aspParams
                If Not pParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & pParam.ParameterName)

                If TypeOf pParam.Value Is String _
                    Then lstFieldsBuffer.Add("[" & pParam.ParameterName.Trim("@"c) & "] LIKE " & pParam.ParameterName) _
                    Else lstFieldsBuffer.Add("[" & pParam.ParameterName.Trim("@"c) & "] = " & pParam.ParameterName)
            Next
            If lstFieldsBuffer.Count > 0 _
                Then strQuery &= " WHERE " & Join(lstFieldsBuffer.ToArray(), " AND ")
            ' Appended after the WHERE clause; with no parameters, the query simply returns all
            ' rows sorted by strOrderBy.
            strQuery &= " ORDER BY " & strOrderBy

            Using scConnection As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()

                Using scCommand As New SqlClient.SqlCommand(strQuery, scConnection)
                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.AddRange(aspParams)

                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                        ' Perform select
                        dtReturn = New clsDtPIC_OrderDetail
                        sdaAdapter.Fill(dtReturn)
                    End Using
                End Using
                scConnection.Close()
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbPIC_OrderDetail.GetDataTable: Error retrieving data from table ""PIC_OrderDetail"": " & _
                 ex.Message, ex)
        End Try

        ' Reached only after Fill, so a successful call always returns a table, possibly an empty
        ' one.
        Return dtReturn
    End Function

#End Region

End Class
