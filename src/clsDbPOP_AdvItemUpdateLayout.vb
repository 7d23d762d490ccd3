Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbPOP_AdvItemUpdateLayout

#Region " Database Access Methods - Insert "

    ''' <summary>
    ''' Insert a single row to the database. All columns will be inserted. 
    ''' </summary>
    ''' <remarks></remarks>
    Friend Shared Sub Insert(intID As Int32, intUserID As Int32, strLayoutField As String, dtLastUpdated As DateTime)
        Try
            ' Setup the SQL insert statement 
            Dim strSQL As String = "INSERT INTO [POP_AdvItemUpdateLayout] ([ID], [UserID], [LayoutField], [LastUpdated]) VALUES (@ID, @UserID, @LayoutField, @LastUpdated)"

            ' A new connection is opened for each call from Settings.RmsConnectionString and
            ' released by the Using block, even on error.
            Using scConn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConn.Open()
                Using scCmd As New SqlClient.SqlCommand(strSQL, scConn)
                    ' Commands here fail after 15 seconds rather than the SqlClient default of 30.
                    scCmd.CommandTimeout = 15
                    scCmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    scCmd.Parameters.Add("@UserID", SqlDbType.Int).Value = intUserID
                    ' NVarChar without a size takes its length from the value. A value of Nothing
                    ' is not sent as NULL, and the server reports a missing parameter, so pass
                    ' DBNull.Value to store NULL.
                    scCmd.Parameters.Add("@LayoutField", SqlDbType.NVarChar).Value = strLayoutField
                    ' Values below the lower bound of the SQL Server datetime type, such as
                    ' DateTime.MinValue, throw an overflow. Stored times are rounded to about 3
                    ' ms.
                    scCmd.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated

                    ' Execute the command
                    scCmd.ExecuteNonQuery()
                End Using
                scConn.Close()
            End Using


        Catch threadEx As System.Threading.ThreadAbortException
            ' Rethrown unchanged so a thread abort keeps its type instead of being wrapped as a
            ' data error below.
            Throw
        Catch ex As Exception
            ' Other errors are wrapped with the method and table name, and the original stays in
            ' InnerException.
            Throw New ApplicationException("clsDbPOP_AdvItemUpdateLayout.Insert: Error inserting record to table ""POP_AdvItemUpdateLayout"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Insert a single row to the database. This variant uses caller provided connection 
    ''' object. The insert will not be part of a transaction. All columns will be 
    ''' inserted. 
    ''' </summary>
    ''' <remarks></remarks>
    Friend Shared Sub Insert(scConnection As SqlClient.SqlConnection, intID As Int32, intUserID As Int32, strLayoutField As String, dtLastUpdated As DateTime)
        Try
            ' Setup the SQL insert statement 
            Dim strSQL As String = "INSERT INTO [POP_AdvItemUpdateLayout] ([ID], [UserID], [LayoutField], [LastUpdated]) VALUES (@ID, @UserID, @LayoutField, @LastUpdated)"
            ' The caller owns the connection. It must already be open, and it is neither opened
            ' nor closed here. It must not have a pending local transaction, since SqlClient then
            ' requires the command's Transaction to be set.
            Using scCmd As New SqlClient.SqlCommand(strSQL, scConnection)
                scCmd.CommandTimeout = 15
                scCmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCmd.Parameters.Add("@UserID", SqlDbType.Int).Value = intUserID
                scCmd.Parameters.Add("@LayoutField", SqlDbType.NVarChar).Value = strLayoutField
                scCmd.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated

                ' Execute the command
                scCmd.ExecuteNonQuery()
            End Using

        Catch threadEx As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPOP_AdvItemUpdateLayout.Insert: Error inserting record to table ""POP_AdvItemUpdateLayout"": " & ex.Message, ex)
        End Try
    End Sub


    ''' <summary>
    ''' Insert a single row to the database. This variant uses caller provided connection 
    ''' object and optional transaction object. If you provide a transaction object,
    ''' the insert will be part of the caller's transaction(s). If transaction object 
    ''' is Nothing, the insert will not be part of a transaction. All columns will be 
    ''' inserted. 
    ''' </summary>
    ''' <remarks></remarks>
    Friend Shared Sub Insert(scConnection As SqlClient.SqlConnection, stTransaction As SqlClient.SqlTransaction, intID As Int32, intUserID As Int32, strLayoutField As String, dtLastUpdated As DateTime)
        Try
            ' Setup the SQL insert statement 
            Dim strSQL As String = "INSERT INTO [POP_AdvItemUpdateLayout] ([ID], [UserID], [LayoutField], [LastUpdated]) VALUES (@ID, @UserID, @LayoutField, @LastUpdated)"
            ' When given, stTransaction must belong to scConnection. Commit or rollback stays with
            ' the caller.
            Using scCmd As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                scCmd.CommandTimeout = 15
                scCmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCmd.Parameters.Add("@UserID", SqlDbType.Int).Value = intUserID
                scCmd.Parameters.Add("@LayoutField", SqlDbType.NVarChar).Value = strLayoutField
                scCmd.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated

                ' Execute the command
                scCmd.ExecuteNonQuery()
            End Using

        Catch threadEx As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPOP_AdvItemUpdateLayout.Insert: Error inserting record to table ""POP_AdvItemUpdateLayout"": " & ex.Message, ex)
        End Try
    End Sub


#End Region


#Region " Database Access Methods - Update "

    ''' <summary>
    ''' Update all columns of the row with the given ID. 
    ''' </summary>
    ''' <remarks></remarks>
    Friend Shared Sub Update(intID As Int32, intUserID As Int32, strLayoutField As String, dtLastUpdated As DateTime)
        Try
            ' Setup the SQL update statement 
            Dim strSQL As String = "UPDATE [POP_AdvItemUpdateLayout] SET [ID] = @ID, [UserID] = @UserID, [LayoutField] = @LayoutField, [LastUpdated] = @LastUpdated WHERE [ID] = @ID"

            Using scConn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConn.Open()
                Using scCmd As New SqlClient.SqlCommand(strSQL, scConn)
                    scCmd.CommandTimeout = 15
                    scCmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                    scCmd.Parameters.Add("@UserID", SqlDbType.Int).Value = intUserID
                    scCmd.Parameters.Add("@LayoutField", SqlDbType.NVarChar).Value = strLayoutField
                    scCmd.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated

                    ' Execute the command
                    scCmd.ExecuteNonQuery()
                End Using
                scConn.Close()
            End Using

        Catch threadEx As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPOP_AdvItemUpdateLayout.Update: Error updating record in table ""POP_AdvItemUpdateLayout"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Update one or more fields of the rows in the table. Caller must supply 
    ''' a parameter list with the parameters to update. 
    ''' </summary>
    ''' <remarks></remarks>
    Friend Shared Sub Update(ParamArray aspParams() As SqlClient.SqlParameter)
        Try
            ' Verify parameter names and setup column list (verifies names before doing the database connection).
            Dim lstFields As New Generic.List(Of String)
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' Each parameter name also becomes the column name, so "@UserID" yields "[UserID]
                ' = @UserID". The name must match a column exactly apart from the leading '@'.
                ' With no parameters the SET list is empty, so at least one parameter must be
                ' supplied.
                lstFields.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
            Next
            Dim strSQL As String = "UPDATE [POP_AdvItemUpdateLayout] SET " & String.Join(", ", lstFields.ToArray) & If(lstFields.Contains("[ID] = @ID"), " WHERE [ID] = @ID", "")

            Using scConn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConn.Open()
                Using scCmd As New SqlClient.SqlCommand(strSQL, scConn)
                    scCmd.CommandTimeout = 15
                    ' A SqlParameter can belong to only one parameter collection, so callers must
                    ' create new parameter objects for each call rather than reuse them.
                    scCmd.Parameters.AddRange(aspParams)

                    ' Execute the command
                    scCmd.ExecuteNonQuery()
                End Using
                scConn.Close()
            End Using

        Catch threadEx As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPOP_AdvItemUpdateLayout.Update: Error updating record in table ""POP_AdvItemUpdateLayout"": " & ex.Message, ex)
        End Try
    End Sub


    ''' <summary>
    ''' Update all columns of the row with the given ID. This variant uses caller provided 
    ''' connection object. The update will not be part of a transaction. 
    ''' </summary>
    ''' <remarks></remarks>
    Friend Shared Sub Update(scConnection As SqlClient.SqlConnection, intID As Int32, intUserID As Int32, strLayoutField As String, dtLastUpdated As DateTime)
        Try
            ' Setup the SQL update statement 
            Dim strSQL As String = "UPDATE [POP_AdvItemUpdateLayout] SET [ID] = @ID, [UserID] = @UserID, [LayoutField] = @LayoutField, [LastUpdated] = @LastUpdated WHERE [ID] = @ID"
            ' The connection must already be open and stays open afterwards. It must not carry a
            ' pending local transaction; use the overload that takes one.
            Using scCmd As New SqlClient.SqlCommand(strSQL, scConnection)
                scCmd.CommandTimeout = 15
                scCmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCmd.Parameters.Add("@UserID", SqlDbType.Int).Value = intUserID
                scCmd.Parameters.Add("@LayoutField", SqlDbType.NVarChar).Value = strLayoutField
                scCmd.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated

                ' Execute the command
                scCmd.ExecuteNonQuery()
            End Using

        Catch threadEx As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPOP_AdvItemUpdateLayout.Update: Error updating record in table ""POP_AdvItemUpdateLayout"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Update one or more fields of the rows in the table. Caller must supply 
    ''' a parameter list with the parameters to update. This variant uses caller 
    ''' provided connection object. The update will not be part of a transaction. 
    ''' </summary>
    ''' <remarks></remarks>
    Friend Shared Sub Update(scConnection As SqlClient.SqlConnection, ParamArray aspParams() As SqlClient.SqlParameter)
        Try
            ' Verify parameter names and setup column list (verifies names before doing the database connection).
            Dim lstFields As New Generic.List(Of String)
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' Same name-to-column mapping as the overload without a connection; at least one
                ' parameter must be supplied.
                lstFields.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
            Next
            Dim strSQL As String = "UPDATE [POP_AdvItemUpdateLayout] SET " & String.Join(", ", lstFields.ToArray) & If(lstFields.Contains("[ID] = @ID"), " WHERE [ID] = @ID", "")
            ' The connection must already be open and stays open afterwards. It must not carry a
            ' pending local transaction.
            Using scCmd As New SqlClient.SqlCommand(strSQL, scConnection)
                scCmd.CommandTimeout = 15
                scCmd.Parameters.AddRange(aspParams)

                ' Execute the command
                scCmd.ExecuteNonQuery()
            End Using

        Catch threadEx As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPOP_AdvItemUpdateLayout.Update: Error updating record in table ""POP_AdvItemUpdateLayout"": " & ex.Message, ex)
        End Try
    End Sub


    ''' <summary>
    ''' Update all columns of the row with the given ID. This variant uses 
    ''' caller provided connection object and optional transaction object. If you provide
    ''' a transaction object, the update will be part of the caller's transaction(s). If 
    ''' transaction object is Nothing, the update will not be part of a transaction. 
    ''' </summary>
    ''' <remarks></remarks>
    Friend Shared Sub Update(scConnection As SqlClient.SqlConnection, stTransaction As SqlClient.SqlTransaction, intID As Int32, intUserID As Int32, strLayoutField As String, dtLastUpdated As DateTime)
        Try
            ' Setup the SQL update statement 
            Dim strSQL As String = "UPDATE [POP_AdvItemUpdateLayout] SET [ID] = @ID, [UserID] = @UserID, [LayoutField] = @LayoutField, [LastUpdated] = @LastUpdated WHERE [ID] = @ID"
            ' When given, stTransaction must belong to scConnection. Commit or rollback stays with
            ' the caller.
            Using scCmd As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                scCmd.CommandTimeout = 15
                scCmd.Parameters.Add("@ID", SqlDbType.Int).Value = intID
                scCmd.Parameters.Add("@UserID", SqlDbType.Int).Value = intUserID
                scCmd.Parameters.Add("@LayoutField", SqlDbType.NVarChar).Value = strLayoutField
                scCmd.Parameters.Add("@LastUpdated", SqlDbType.DateTime).Value = dtLastUpdated

                ' Execute the command
                scCmd.ExecuteNonQuery()
            End Using

        Catch threadEx As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPOP_AdvItemUpdateLayout.Update: Error updating record in table ""POP_AdvItemUpdateLayout"": " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Update one or more fields of the rows in the table. Caller must supply 
    ''' a parameter list with the parameters to update. This variant uses caller 
    ''' provided connection object and optional transaction object. If you provide 
    ''' a transaction object, the update will be part of the caller's transaction(s). 
    ''' If transaction object is Nothing, the update will not be part of a transaction. 
    ''' </summary>
    ''' <remarks></remarks>
    Friend Shared Sub Update(scConnection As SqlClient.SqlConnection, stTransaction As SqlClient.SqlTransaction, ParamArray aspParams() As SqlClient.SqlParameter)
        Try
            ' Verify parameter names and setup column list (verifies names before doing the database connection).
            Dim lstFields As New Generic.List(Of String)
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' Same name-to-column mapping as above; the parameters are added to the command
                ' below, so they cannot be reused in a later call.
                lstFields.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
            Next
            Dim strSQL As String = "UPDATE [POP_AdvItemUpdateLayout] SET " & String.Join(", ", lstFields.ToArray) & If(lstFields.Contains("[ID] = @ID"), " WHERE [ID] = @ID", "")
            ' When given, stTransaction must belong to scConnection. Commit or rollback stays with
            ' the caller.
            Using scCmd As New SqlClient.SqlCommand(strSQL, scConnection, stTransaction)
                scCmd.CommandTimeout = 15
                scCmd.Parameters.AddRange(aspParams)

                ' Execute the command
                scCmd.ExecuteNonQuery()
            End Using

        Catch threadEx As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPOP_AdvItemUpdateLayout.Update: Error updating record in table ""POP_AdvItemUpdateLayout"": " & ex.Message, ex)
        End Try
    End Sub

#End Region


#Region " Database Access Methods - Select "

    ''' <summary>
    ''' Retrieve the first row of the table, or Nothing if the table is empty. 
    ''' </summary>
    ''' <remarks></remarks>
    Friend Shared Function GetDataRow() As clsDrPOP_AdvItemUpdateLayout
        Dim drRow As clsDrPOP_AdvItemUpdateLayout = Nothing
        Try
            ' Setup the SQL select statement 
            Dim strSQL As String = "SELECT [ID], [UserID], [LayoutField], [LastUpdated], [DBTimeStamp] FROM [POP_AdvItemUpdateLayout]"

            Using scConn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConn.Open()
                Using scCmd As New SqlClient.SqlCommand(strSQL, scConn)
                    scCmd.CommandTimeout = 15
                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scCmd)
                        Using dtTable As New clsDtPOP_AdvItemUpdateLayout
                            sdaAdapter.Fill(dtTable)
                            ' Without ORDER BY the server decides which row comes first, so filter
                            ' to at most one match when a specific row is needed. The cast relies
                            ' on the typed table creating clsDrPOP_AdvItemUpdateLayout rows.
                            If dtTable.Rows.Count > 0 Then drRow = DirectCast(dtTable.Rows(0), clsDrPOP_AdvItemUpdateLayout)
                        End Using
                    End Using
                End Using
                scConn.Close()
            End Using

        Catch threadEx As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPOP_AdvItemUpdateLayout.GetDataRow: Error retrieving data from table ""POP_AdvItemUpdateLayout"": " & ex.Message, ex)
        End Try
        Return drRow
    End Function

    ''' <summary>
    ''' Retrieve the first row matching all of the supplied parameters (column = value), 
    ''' or Nothing if no row matches. 
    ''' </summary>
    ''' <remarks></remarks>
    Friend Shared Function GetDataRow(ParamArray aspParams() As SqlClient.SqlParameter) As clsDrPOP_AdvItemUpdateLayout
        Dim drRow As clsDrPOP_AdvItemUpdateLayout = Nothing
        Try
            ' Verify parameter names and setup the where clause (verifies names before doing the database connection).
            Dim lstWhere As New Generic.List(Of String)
            Dim strSQL As String = "SELECT [ID], [UserID], [LayoutField], [LastUpdated], [DBTimeStamp] FROM [POP_AdvItemUpdateLayout]"
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            ' With no parameters there is no WHERE clause, and the first row of the whole table is
            ' returned. Trim removes '@' from both ends, so "@UserID" gives "[UserID] = @UserID".
            If lstWhere.Count > 0 Then strSQL = strSQL & " WHERE " & Join(lstWhere.ToArray, " AND ")

            Using scConn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConn.Open()
                Using scCmd As New SqlClient.SqlCommand(strSQL, scConn)
                    scCmd.CommandTimeout = 15
                    scCmd.Parameters.AddRange(aspParams)
                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scCmd)
                        Using dtTable As New clsDtPOP_AdvItemUpdateLayout
                            sdaAdapter.Fill(dtTable)
                            If dtTable.Rows.Count > 0 Then drRow = DirectCast(dtTable.Rows(0), clsDrPOP_AdvItemUpdateLayout)
                        End Using
                    End Using
                End Using
                scConn.Close()
            End Using

        Catch threadEx As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPOP_AdvItemUpdateLayout.GetDataRow: Error retrieving data from table ""POP_AdvItemUpdateLayout"": " & ex.Message, ex)
        End Try
        Return drRow
    End Function

    ''' <summary>
    ''' Retrieve the first row matching all of the supplied parameters, or Nothing if no 
    ''' row matches. String parameters are matched with LIKE, all others with =. 
    ''' </summary>
    ''' <remarks></remarks>
    Friend Shared Function GetDataRowLike(ParamArray aspParams() As SqlClient.SqlParameter) As clsDrPOP_AdvItemUpdateLayout
        Dim drRow As clsDrPOP_AdvItemUpdateLayout = Nothing
        Try
            ' Verify parameter names and setup the where clause (verifies names before doing the database connection).
            Dim lstWhere As New Generic.List(Of String)
            Dim strSQL As String = "SELECT [ID], [UserID], [LayoutField], [LastUpdated], [DBTimeStamp] FROM [POP_AdvItemUpdateLayout]"
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' A String value switches to LIKE, so % and _ in it act as wildcards: "Price%"
                ' matches any value starting with Price. Nothing or DBNull.Value take the =
                ' branch, and = NULL matches no row under the default ANSI_NULLS setting.
                If TypeOf spParam.Value Is String Then
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstWhere.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            ' With no parameters there is no WHERE clause, and the first row of the whole table is
            ' returned.
            If lstWhere.Count > 0 Then strSQL = strSQL & " WHERE " & Join(lstWhere.ToArray, " AND ")

            Using scConn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConn.Open()
                Using scCmd As New SqlClient.SqlCommand(strSQL, scConn)
                    scCmd.CommandTimeout = 15
                    scCmd.Parameters.AddRange(aspParams)
                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scCmd)
                        Using dtTable As New clsDtPOP_AdvItemUpdateLayout
                            sdaAdapter.Fill(dtTable)
                            If dtTable.Rows.Count > 0 Then drRow = DirectCast(dtTable.Rows(0), clsDrPOP_AdvItemUpdateLayout)
                        End Using
                    End Using
                End Using
                scConn.Close()
            End Using

        Catch threadEx As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPOP_AdvItemUpdateLayout.GetDataRow: Error retrieving data from table ""POP_AdvItemUpdateLayout"": " & ex.Message, ex)
        End Try
        Return drRow
    End Function

    ''' <summary>
    ''' Retrieve all rows of the table. 
    ''' </summary>
    ''' <remarks></remarks>
    Friend Shared Function GetDataTable() As clsDtPOP_AdvItemUpdateLayout
        Dim dtTable As clsDtPOP_AdvItemUpdateLayout
        Try
            ' Setup the SQL select statement 
            Dim strSQL As String = "SELECT [ID], [UserID], [LayoutField], [LastUpdated], [DBTimeStamp] FROM [POP_AdvItemUpdateLayout]"

            Using scConn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConn.Open()
                Using scCmd As New SqlClient.SqlCommand(strSQL, scConn)
                    scCmd.CommandTimeout = 15
                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scCmd)
                        ' The table is created only inside the adapter block, so on failure the
                        ' exception propagates and no partly filled table is returned.
                        dtTable = New clsDtPOP_AdvItemUpdateLayout
                        sdaAdapter.Fill(dtTable)
                    End Using
                End Using
                scConn.Close()
            End Using

        Catch threadEx As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPOP_AdvItemUpdateLayout.GetDataTable: Error retrieving data from table ""POP_AdvItemUpdateLayout"": " & ex.Message, ex)
        End Try
        Return dtTable
    End Function

    ''' <summary>
    ''' Retrieve all rows of the table, sorted by the supplied ORDER BY list. 
    ''' </summary>
    ''' <remarks></remarks>
    Friend Shared Function GetDataTableSort(strOrderBy As String) As clsDtPOP_AdvItemUpdateLayout
        Dim dtTable As clsDtPOP_AdvItemUpdateLayout
        Try
            ' Only column names of this table, each optionally followed by ASC or DESC, are accepted
            Dim strColumn As String = "\s*\[?(ID|UserID|LayoutField|LastUpdated|DBTimeStamp)\]?(\s+(ASC|DESC))?\s*"
            ' The text is joined into the SQL unchanged, so it is checked as a whole before
            ' connecting. Nothing, an empty string or anything other than a comma list of this
            ' table's columns throws. Case is ignored, so "userid desc, [LastUpdated]" passes.
            If strOrderBy Is Nothing OrElse Not Regex.IsMatch(strOrderBy, "^" & strColumn & "(," & strColumn & ")*$", RegexOptions.IgnoreCase) Then Throw New ApplicationException("Invalid sort order: " & strOrderBy)

            ' Setup the SQL select statement 
            Dim strSQL As String = "SELECT [ID], [UserID], [LayoutField], [LastUpdated], [DBTimeStamp] FROM [POP_AdvItemUpdateLayout] ORDER BY " & strOrderBy

            Using scConn As New SqlClient.SqlConnection(Settings.RmsConnectionString)
                scConn.Open()
                Using scCmd As New SqlClient.SqlCommand(strSQL, scConn)
                    scCmd.CommandTimeout = 15
                    Using sdaAdapter As New SqlClient.SqlDataAdapter(scCmd)
                        ' Reached only after the sort text has passed the check above.
                        dtTable = New clsDtPOP_AdvItemUpdateLayout
                        sdaAdapter.Fill(dtTable)
                    End Using
                End Using
                scConn.Close()
            End Using

        Catch threadEx As System.Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPOP_AdvItemUpdateLayout.GetDataTable: Error retrieving data from table ""POP_AdvItemUpdateLayout"": " & ex.Message, ex)
        End Try
        Return dtTable
    End Function

#End Region


End Class
