Imports System.Collections.Generic
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbMatrixAttributeDisplayOrder

    ''' <summary>
    ''' Returns data rows from the MatrixAttributeDisplayOrder table matching the specified criteria.
    ''' </summary>
    ''' <param name="aspParams">SqlParameter array where [n].ParameterName is the name of the column to be used to select
    ''' rows and [n].Value is the value that the column must equal. Example:
    ''' <br></br>rowsMatching = clsDbMatrixAttributeDisplayOrder.GetRecord(New SqlParameter("@FieldID", intID), New SqlParameter("@FieldValue", strValue))</param>
    ''' <returns>Returns a clsDsMatrixAttributeDisplayOrder dataset containing the rows matching the specified criteria.</returns>
    Friend Shared Function GetRecord(ByVal ParamArray aspParams() As SqlParameter) As clsDsMatrixAttributeDisplayOrder

        Try

            Dim lstWhere As New List(Of String)
            Dim strSql As String = "SELECT " & _
                                "[ID], [ItemClassID], [Dimension], [Attribute], [Code], [DisplayOrder], [Inactive], [HQID] " & _
                                "FROM [MatrixAttributeDisplayOrder]"
            For Each param As SqlParameter In aspParams
                ' The '@' check runs before any connection is opened or any SQL is sent. Its
                ' ApplicationException is raised inside the Try, so the outer catch wraps it a
                ' second time.
                If Not param.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & param.ParameterName)
                End If
                ' The column name is the parameter name with its '@' removed and placed in
                ' brackets, so a parameter named "@ItemClassID" filters on [ItemClassID]. Trim
                ' also strips any trailing '@'. Each name must therefore match a column of
                ' MatrixAttributeDisplayOrder, or the query fails when it runs.
                lstWhere.Add("[" & param.ParameterName.Trim("@") & "] = " & param.ParameterName)
            Next
            ' Conditions are joined with AND, so a row must satisfy every parameter. With no
            ' parameters the SELECT gets no WHERE clause and the whole table is returned.
            If lstWhere.Count > 0 Then strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")

            ' Unlike the other methods, this one opens and closes its own connection from
            ' Settings.RmsConnectionString instead of taking one from the caller.
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using cmdSelect As New SqlCommand(strSql, scConnection)
                    ' A query that takes longer than 15 seconds throws a timeout, which reaches
                    ' the caller wrapped in ApplicationException.
                    cmdSelect.CommandTimeout = 15
                    ' The caller's own SqlParameter objects are attached to this command rather
                    ' than copied, so each call needs freshly created parameters.
                    cmdSelect.Parameters.AddRange(aspParams)
                    Using daAdapter As New SqlDataAdapter(cmdSelect)
                        GetRecord = New clsDsMatrixAttributeDisplayOrder
                        ' The rows are filled into a table named "MatrixAttributeDisplayOrder" in
                        ' the returned dataset. Callers read them from that table.
                        daAdapter.Fill(GetRecord, "MatrixAttributeDisplayOrder")
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            ' A ThreadAbortException is rethrown unchanged so that it is not wrapped in the
            ' ApplicationException below.
            Throw
        Catch ex As Exception
            ' Any other failure is rewrapped with the method and table name added to the message.
            ' The original exception is kept as InnerException.
            Throw New ApplicationException("clsDbMatrixAttributeDisplayOrder.GetRecord: Error retrieving data from table ""MatrixAttributeDisplayOrder"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Returns data rows from the MatrixAttributeDisplayOrder table matching the specified criteria, using the SQL LIKE operator.
    ''' </summary>
    ''' <param name="aspParams">SqlParameter array where [n].ParameterName is the name of the column to be used to select
    ''' rows and [n].Value is the value that the column must be like (see remarks). Example:
    ''' <br></br>rowsMatching = clsDbMatrixAttributeDisplayOrder.GetRecord(New SqlParameter("@FieldID", intID), New SqlParameter("@FieldValue", strValue))</param>
    ''' <remarks>Non-string fields use the equals (=) operator. String fields use LIKE.</remarks>
    ''' <returns>Returns a clsDsMatrixAttributeDisplayOrder dataset containing the rows matching the specified criteria.</returns>
    Friend Shared Function GetRecordLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsMatrixAttributeDisplayOrder

        Try

            Dim lstWhere As New List(Of String)
            Dim strSql As String = "SELECT " & _
                                "[ID], [ItemClassID], [Dimension], [Attribute], [Code], [DisplayOrder], [Inactive], [HQID] " & _
                                "FROM [MatrixAttributeDisplayOrder]"
            For Each param As SqlParameter In aspParams
                If Not param.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & param.ParameterName)
                End If
                ' Only a String value is compared with LIKE, so % and _ inside it act as
                ' wildcards. For example, "Col%" matches any value starting with "Col". Every
                ' other value type, including DBNull, goes to the equals branch. In SQL Server,
                ' comparing with NULL using = matches no rows under the default ANSI_NULLS
                ' setting.
                If TypeOf param.Value Is String Then
                    lstWhere.Add("[" & param.ParameterName.Trim("@") & "] LIKE " & param.ParameterName)
                Else
                    lstWhere.Add("[" & param.ParameterName.Trim("@") & "] = " & param.ParameterName)
                End If
            Next
            If lstWhere.Count > 0 Then strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")

            ' This opens and closes its own connection, the same as GetRecord.
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using cmdSelect As New SqlCommand(strSql, scConnection)
                    cmdSelect.CommandTimeout = 15
                    ' These are the caller's own parameter objects, so each call needs new
                    ' instances.
                    cmdSelect.Parameters.AddRange(aspParams)
                    Using daAdapter As New SqlDataAdapter(cmdSelect)
                        GetRecordLike = New clsDsMatrixAttributeDisplayOrder
                        daAdapter.Fill(GetRecordLike, "MatrixAttributeDisplayOrder")
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbMatrixAttributeDisplayOrder.GetRecord: Error retrieving data from table ""MatrixAttributeDisplayOrder"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Returns a clsDrMatrixAttributeDisplayOrder object with the requested values.
    ''' </summary>
    ''' <param name="scConnection">An open SqlClient SqlConnection object to be used in reading the data.</param>
    ''' <returns>A clsDrMatrixAttributeDisplayOrder object containing the requested data.</returns>
    ''' <remarks>If successful, the object returned is guaranteed to contain values. If no data matches the criteria, the Get method returns Nothing, so be
    ''' sure to check for that possibility.</remarks>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection) As clsDbMatrixAttributeDisplayOrder.clsDrMatrixAttributeDisplayOrder
        ' This stays Nothing when the query returns no rows, which is the documented empty result.
        GetDataRow = Nothing

        Try
            ' There is no WHERE or ORDER BY here, so the result is whichever row SQL Server
            ' returns first from the whole table. That row is not guaranteed to be the same from
            ' one call to the next.
            Dim strSql As String = "SELECT " & _
                        "[ID], [ItemClassID], [Dimension], [Attribute], [Code], [DisplayOrder], [Inactive], [HQID] " & _
                        "FROM [MatrixAttributeDisplayOrder]"

            ' Use the connection as given. When the connection is already open,
            ' SqlDataAdapter.Fill leaves it open, so closing it remains the caller's job.
            Using cmdSelect As New SqlCommand(strSql, scConnection)
                cmdSelect.CommandTimeout = 15
                Using daAdapter As New SqlDataAdapter(cmdSelect)
                    Using dtTable As New clsDbMatrixAttributeDisplayOrder.clsDtMatrixAttributeDisplayOrder
                        daAdapter.Fill(dtTable)
                        If dtTable.Rows.Count > 0 Then
                            ' The DirectCast relies on the typed table creating
                            ' clsDrMatrixAttributeDisplayOrder rows. Any other row type would
                            ' throw InvalidCastException, which the catch would wrap.
                            GetDataRow = DirectCast(dtTable.Rows(0), clsDbMatrixAttributeDisplayOrder.clsDrMatrixAttributeDisplayOrder)
                        End If
                    End Using
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbMatrixAttributeDisplayOrder.GetDataRow: Error retrieving data from table ""MatrixAttributeDisplayOrder"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Returns a clsDrMatrixAttributeDisplayOrder object with the requested values.
    ''' </summary>
    ''' <param name="scConnection">An open SqlClient SqlConnection object to be used in reading the data.</param>
    ''' <param name="aspParams">SqlParameter array where [n].ParameterName is the name of the column to be used to select
    ''' rows and [n].Value is the value that the column must equal. Example:
    ''' <br></br>rowMatching = clsDbMatrixAttributeDisplayOrder.GetDataRow(objConnection, New SqlParameter("@FieldID", intID), New SqlParameter("@FieldValue", strValue))</param>
    ''' <returns>A clsDrMatrixAttributeDisplayOrder object containing the requested data.</returns>
    ''' <remarks>If more than one row matches the criteria, only the first is returned. If no data matches the criteria, the method returns Nothing.</remarks>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As _
                    clsDbMatrixAttributeDisplayOrder.clsDrMatrixAttributeDisplayOrder
        ' This returns Nothing when no row matches the parameters.
        GetDataRow = Nothing

        Try
            Dim lstWhere As New List(Of String)
            Dim strSql As String = "SELECT " & _
                        "[ID], [ItemClassID], [Dimension], [Attribute], [Code], [DisplayOrder], [Inactive], [HQID] " & _
                        "FROM [MatrixAttributeDisplayOrder]"
            For Each param As SqlParameter In aspParams
                If Not param.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & param.ParameterName)
                End If
                lstWhere.Add("[" & param.ParameterName.Trim("@") & "] = " & param.ParameterName)
            Next
            ' With no parameters this reads the whole table, and the first row returned is the
            ' result.
            If lstWhere.Count > 0 Then strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")

            Using cmdSelect As New SqlCommand(strSql, scConnection)
                cmdSelect.CommandTimeout = 15
                ' The parameters are attached to this command, so each call needs new instances.
                cmdSelect.Parameters.AddRange(aspParams)
                Using daAdapter As New SqlDataAdapter(cmdSelect)
                    Using dtTable As New clsDbMatrixAttributeDisplayOrder.clsDtMatrixAttributeDisplayOrder
                        daAdapter.Fill(dtTable)
                        ' When several rows match, only the first is kept. Without an ORDER BY,
                        ' which row comes first is not defined.
                        If dtTable.Rows.Count > 0 Then
                            GetDataRow = DirectCast(dtTable.Rows(0), clsDbMatrixAttributeDisplayOrder.clsDrMatrixAttributeDisplayOrder)
                        End If
                    End Using
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbMatrixAttributeDisplayOrder.GetDataRow: Error retrieving data from table ""MatrixAttributeDisplayOrder"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Returns a clsDrMatrixAttributeDisplayOrder object with the requested values, using the SQL LIKE operator.
    ''' </summary>
    ''' <param name="scConnection">An open SqlClient SqlConnection object to be used in reading the data.</param>
    ''' <param name="aspParams">SqlParameter array where [n].ParameterName is the name of the column to be used to select
    ''' rows and [n].Value is the value that the column must be like (see remarks). Example:
    ''' <br></br>rowMatching = clsDbMatrixAttributeDisplayOrder.GetDataRowLike(objConnection, New SqlParameter("@FieldID", intID), New SqlParameter("@FieldValue", strValue))</param>
    ''' <returns>A clsDrMatrixAttributeDisplayOrder object containing the requested data.</returns>
    ''' <remarks>Non-string fields use the equals (=) operator. String fields use LIKE.
    ''' <br></br>If more than one row matches the criteria, only the first is returned. If no data matches the criteria, the method returns Nothing.</remarks>
    Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As _
                    clsDbMatrixAttributeDisplayOrder.clsDrMatrixAttributeDisplayOrder
        ' This returns Nothing when no row matches.
        GetDataRowLike = Nothing

        Try
            Dim lstWhere As New List(Of String)
            Dim strSql As String = "SELECT " & _
                        "[ID], [ItemClassID], [Dimension], [Attribute], [Code], [DisplayOrder], [Inactive], [HQID] " & _
                        "FROM [MatrixAttributeDisplayOrder]"
            For Each param As SqlParameter In aspParams
                If Not param.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & param.ParameterName)
                End If
                ' String values use LIKE and other values use =, the same as in GetRecordLike.
                If TypeOf param.Value Is String Then
                    lstWhere.Add("[" & param.ParameterName.Trim("@") & "] LIKE " & param.ParameterName)
                Else
                    lstWhere.Add("[" & param.ParameterName.Trim("@") & "] = " & param.ParameterName)
                End If
            Next
            If lstWhere.Count > 0 Then strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")

            Using cmdSelect As New SqlCommand(strSql, scConnection)
                cmdSelect.CommandTimeout = 15
                cmdSelect.Parameters.AddRange(aspParams)
                Using daAdapter As New SqlDataAdapter(cmdSelect)
                    Using dtTable As New clsDbMatrixAttributeDisplayOrder.clsDtMatrixAttributeDisplayOrder
                        daAdapter.Fill(dtTable)
                        ' When several rows match, only the first is returned, in no defined
                        ' order.
                        If dtTable.Rows.Count > 0 Then
                            GetDataRowLike = DirectCast(dtTable.Rows(0), clsDbMatrixAttributeDisplayOrder.clsDrMatrixAttributeDisplayOrder)
                        End If
                    End Using
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbMatrixAttributeDisplayOrder.GetDataRow: Error retrieving data from table ""MatrixAttributeDisplayOrder"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Returns a clsDrMatrixAttributeDisplayOrder object containing data matching the specified criteria.
    ''' </summary>
    ''' <param name="scConnection">An open SqlClient SqlConnection object to be used in reading the data.</param>
    ''' <param name="intID">ID of the MatrixAttributeDisplayOrder record to be retrieved.</param>
    ''' <returns>A clsDrMatrixAttributeDisplayOrder object containing the requested data.</returns>
    ''' <remarks>If no data matches the criteria, the method returns Nothing.</remarks>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDbMatrixAttributeDisplayOrder.clsDrMatrixAttributeDisplayOrder
        ' This returns Nothing when no record has the given ID.
        GetDataRow = Nothing

        Try
            Dim strSql As String = "SELECT " & _
                        "[ID], [ItemClassID], [Dimension], [Attribute], [Code], [DisplayOrder], [Inactive], [HQID] " & _
                        "FROM [MatrixAttributeDisplayOrder] " & _
                        "WHERE [ID] = @ID"
            Using cmdSelect As New SqlCommand(strSql, scConnection)
                cmdSelect.CommandTimeout = 15
                ' The parameter type is inferred from the Integer argument, so the comparison with
                ' [ID] is numeric.
                cmdSelect.Parameters.AddWithValue("@ID", intID)
                Using daAdapter As New SqlDataAdapter(cmdSelect)
                    Using dtTable As New clsDbMatrixAttributeDisplayOrder.clsDtMatrixAttributeDisplayOrder
                        daAdapter.Fill(dtTable)
                        If dtTable.Rows.Count > 0 Then
                            ' [ID] is looked up by equality, so normally at most one row comes
                            ' back. Only the first is used either way.
                            GetDataRow = DirectCast(dtTable.Rows(0), clsDbMatrixAttributeDisplayOrder.clsDrMatrixAttributeDisplayOrder)
                        End If
                    End Using
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbMatrixAttributeDisplayOrder.GetDataRow: Error retrieving data from table ""MatrixAttributeDisplayOrder"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Returns a clsDtMatrixAttributeDisplayOrder data table containing all matching records.
    ''' </summary>
    ''' <param name="scConnection">An open SqlClient SqlConnection object to be used in reading the data.</param>
    ''' <returns>A clsDtMatrixAttributeDisplayOrder table containing the requested data.</returns>
    ''' <remarks>If no data matches the criteria, the method returns an empty table.</remarks>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection) As clsDbMatrixAttributeDisplayOrder.clsDtMatrixAttributeDisplayOrder

        Try
            Dim strSql As String = "SELECT " & _
                        "[ID], [ItemClassID], [Dimension], [Attribute], [Code], [DisplayOrder], [Inactive], [HQID] " & _
                        "FROM [MatrixAttributeDisplayOrder]"
            Using cmdSelect As New SqlCommand(strSql, scConnection)
                cmdSelect.CommandTimeout = 15
                Using daAdapter As New SqlDataAdapter(cmdSelect)
                    ' The table is created before Fill runs, so an empty result gives an empty
                    ' table rather than Nothing.
                    GetDataTable = New clsDbMatrixAttributeDisplayOrder.clsDtMatrixAttributeDisplayOrder
                    daAdapter.Fill(GetDataTable)
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbMatrixAttributeDisplayOrder.GetDataTable: Error retrieving data from table ""MatrixAttributeDisplayOrder"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Returns a clsDtMatrixAttributeDisplayOrder data table containing all matching records.
    ''' </summary>
    ''' <param name="strOrderBy">SQL ORDER BY statement defining the desired order of output rows.</param>
    ''' <param name="scConnection">An open SqlClient SqlConnection object to be used in reading the data.</param>
    ''' <returns>A clsDtMatrixAttributeDisplayOrder table containing the requested data.</returns>
    ''' <remarks>If no data matches the criteria, the method returns an empty table.</remarks>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDbMatrixAttributeDisplayOrder.clsDtMatrixAttributeDisplayOrder

        Try
            Dim strSql As String = "SELECT " & _
                        "[ID], [ItemClassID], [Dimension], [Attribute], [Code], [DisplayOrder], [Inactive], [HQID] " & _
                        "FROM [MatrixAttributeDisplayOrder] ORDER BY " & strOrderBy
            Using cmdSelect As New SqlCommand(strSql, scConnection)
                cmdSelect.CommandTimeout = 15
                Using daAdapter As New SqlDataAdapter(cmdSelect)
                    GetDataTableSort = New clsDbMatrixAttributeDisplayOrder.clsDtMatrixAttributeDisplayOrder
                    daAdapter.Fill(GetDataTableSort)
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbMatrixAttributeDisplayOrder.GetDataTable: Error retrieving data from table ""MatrixAttributeDisplayOrder"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Returns a clsDtMatrixAttributeDisplayOrder data table containing all records matching the specified parameters.
    ''' </summary>
    ''' <param name="scConnection">An open SqlClient SqlConnection object to be used in reading the data.</param>
    ''' <param name="aspParams">SqlParameter array where [n].ParameterName is the name of the column to be used to select
    ''' rows and [n].Value is the value that the column must equal. Example:
    ''' <br></br>rowsMatching = clsDbMatrixAttributeDisplayOrder.GetRecord(New SqlParameter("@FieldID", intID), New SqlParameter("@FieldValue", strValue))</param>
    ''' <returns>Returns a clsDtMatrixAttributeDisplayOrder data table containing all records matching the 
    ''' specified parameters.</returns>
    ''' <remarks>If no data matches the criteria, the method returns an empty table.</remarks>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDbMatrixAttributeDisplayOrder.clsDtMatrixAttributeDisplayOrder

        Try
            Dim lstWhere As New List(Of String)
            Dim strSql As String = "SELECT " & _
                        "[ID], [ItemClassID], [Dimension], [Attribute], [Code], [DisplayOrder], [Inactive], [HQID] " & _
                        "FROM [MatrixAttributeDisplayOrder]"
            For Each param As SqlParameter In aspParams
                If Not param.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & param.ParameterName)
                End If
                lstWhere.Add("[" & param.ParameterName.Trim("@") & "] = " & param.ParameterName)
            Next
            ' With no parameters this returns the whole table. With several parameters every
            ' condition must hold.
            If lstWhere.Count > 0 Then strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")

            Using cmdSelect As New SqlCommand(strSql, scConnection)
                cmdSelect.CommandTimeout = 15
                ' The parameters are attached to this command, so each call needs new instances.
                cmdSelect.Parameters.AddRange(aspParams)
                Using daAdapter As New SqlDataAdapter(cmdSelect)
                    ' An empty table is returned when nothing matches.
                    GetDataTable = New clsDbMatrixAttributeDisplayOrder.clsDtMatrixAttributeDisplayOrder
                    daAdapter.Fill(GetDataTable)
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbMatrixAttributeDisplayOrder.GetDataTable: Error retrieving data from table ""MatrixAttributeDisplayOrder"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Returns a clsDtMatrixAttributeDisplayOrder data table containing all records matching the specified parameters.
    ''' </summary>
    ''' <param name="strOrderBy">SQL ORDER BY statement defining the desired order of output rows.</param>
    ''' <param name="scConnection">An open SqlClient SqlConnection object to be used in reading the data.</param>
    ''' <param name="aspParams">SqlParameter array where [n].ParameterName is the name of the column to be used to select
    ''' rows and [n].Value is the value that the column must equal. Example:
    ''' <br></br>rowsMatching = clsDbMatrixAttributeDisplayOrder.GetRecord(New SqlParameter("@FieldID", intID), New SqlParameter("@FieldValue", strValue))</param>
    ''' <returns>Returns a clsDtMatrixAttributeDisplayOrder data table containing all records matching the 
    ''' specified parameters.</returns>
    ''' <remarks>If no data matches the criteria, the method returns an empty table.</remarks>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDbMatrixAttributeDisplayOrder.clsDtMatrixAttributeDisplayOrder

        Try
            Dim lstWhere As New List(Of String)
            Dim strSql As String = "SELECT " & _
                        "[ID], [ItemClassID], [Dimension], [Attribute], [Code], [DisplayOrder], [Inactive], [HQID] " & _
                        "FROM [MatrixAttributeDisplayOrder]"
            For Each param As SqlParameter In aspParams
                If Not param.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & param.ParameterName)
                End If
                lstWhere.Add("[" & param.ParameterName.Trim("@") & "] = " & param.ParameterName)
            Next
            ' The WHERE clause must be added before the ORDER BY clause, because SQL requires it
            ' in that position.
            If lstWhere.Count > 0 Then strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")

            ' strOrderBy is inserted as written and takes a column list without the keyword, for
            ' example "[Dimension], [DisplayOrder]".
            strSql &= " ORDER BY " & strOrderBy
            Using cmdSelect As New SqlCommand(strSql, scConnection)
                cmdSelect.CommandTimeout = 15
                cmdSelect.Parameters.AddRange(aspParams)
                Using daAdapter As New SqlDataAdapter(cmdSelect)
                    GetDataTableSort = New clsDbMatrixAttributeDisplayOrder.clsDtMatrixAttributeDisplayOrder
                    daAdapter.Fill(GetDataTableSort)
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbMatrixAttributeDisplayOrder.GetDataTable: Error retrieving data from table ""MatrixAttributeDisplayOrder"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Returns a clsDtMatrixAttributeDisplayOrder data table containing all records matching the specified parameters.
    ''' </summary>
    ''' <param name="scConnection">An open SqlClient SqlConnection object to be used in reading the data.</param>
    ''' <param name="aspParams">SqlParameter array where [n].ParameterName is the name of the column to be used to select
    ''' rows and [n].Value is the value that the column must be like (see remarks). Example:
    ''' <br></br>rowsMatching = clsDbMatrixAttributeDisplayOrder.GetDataTableLike(objConnection, New SqlParameter("@FieldID", intID), New SqlParameter("@FieldValue", strValue))</param>
    ''' <returns>Returns a clsDtMatrixAttributeDisplayOrder data table containing all records matching the 
    ''' specified parameters.</returns>
    ''' <remarks>Non-string fields use the equals (=) operator. String fields use LIKE.
    ''' If no data matches the criteria, the method returns an empty table.</remarks>
    Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDbMatrixAttributeDisplayOrder.clsDtMatrixAttributeDisplayOrder

        Try
            Dim lstWhere As New List(Of String)
            Dim strSql As String = "SELECT " & _
                        "[ID], [ItemClassID], [Dimension], [Attribute], [Code], [DisplayOrder], [Inactive], [HQID] " & _
                        "FROM [MatrixAttributeDisplayOrder]"
            For Each param As SqlParameter In aspParams
                If Not param.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & param.ParameterName)
                End If
                ' Only String values get LIKE with wildcard matching. Any other type, including
                ' DBNull, uses =.
                If TypeOf param.Value Is String Then
                    lstWhere.Add("[" & param.ParameterName.Trim("@") & "] LIKE " & param.ParameterName)
                Else
                    lstWhere.Add("[" & param.ParameterName.Trim("@") & "] = " & param.ParameterName)
                End If
            Next
            ' When every parameter is supplied, the conditions are combined with AND. With none,
            ' the whole table is returned.
            If lstWhere.Count > 0 Then strSql &= " WHERE " & Join(lstWhere.ToArray, " AND ")

            Using cmdSelect As New SqlCommand(strSql, scConnection)
                cmdSelect.CommandTimeout = 15
                cmdSelect.Parameters.AddRange(aspParams)
                Using daAdapter As New SqlDataAdapter(cmdSelect)
                    ' An empty table is returned when nothing matches.
                    GetDataTableLike = New clsDbMatrixAttributeDisplayOrder.clsDtMatrixAttributeDisplayOrder
                    daAdapter.Fill(GetDataTableLike)
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbMatrixAttributeDisplayOrder.GetDataTable: Error retrieving data from table ""MatrixAttributeDisplayOrder"": " & ex.Message, ex)
        End Try

    End Function

End Class
