Imports System.Data.SqlClient
Imports System.Text.RegularExpressions


Partial Friend NotInheritable Class clsDbVoucher
#Region " Shared Methods "

#Region " Object Retrieval Methods "

    ''' <summary>
    ''' Retrieves a single record and initializes a Voucher object
    ''' </summary>
    ''' <param name="aspParams">An array of parameters that is used to generate the WHERE clause</param>
    ''' <returns>A Voucher object</returns>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDrVoucher

        ' Builds the WHERE clause from the parameter names. For example, "@StoreID" with value 3
        ' becomes "[StoreID] = @StoreID", and several parameters are joined with AND. If no
        ' parameters are passed, there is no WHERE clause and every row is read. The method
        ' returns Nothing when nothing matches.
        Dim drVoucher As clsDrVoucher = Nothing

        Try
            ' Create a collection for the parameters
            Dim alFilters As New List(Of String)

            ' The initial WHERE clause
            Dim strSql As String = "SELECT [ID], [StoreID], [Number], [ExpirationDate], [DBTimeStamp], [ItemID], [Balance], [voucheronlineID] FROM [Voucher]"

            ' Every name is checked before any command is built, so one bad name stops the whole
            ' call and no SQL is run.
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                Else
                    ' The text after "@" is used as the column name. It must match a column of
                    ' Voucher exactly, or SQL Server rejects the query. Passing the same name
                    ' twice also fails, because SQL Server will not declare a parameter twice.
                    alFilters.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            ' Finish the WHERE clause
            If alFilters.Count > 0 Then
                ' With two filters, for example "[StoreID] = @StoreID AND [ItemID] = @ItemID", a
                ' row must match both.
                strSql &= " WHERE " & Join(alFilters.ToArray, " AND ")
            End If

            Dim sqlCmd As New SqlCommand(strSql, scConnection)
            Using sqlCmd
                With sqlCmd
                    ' The query is cut off after 15 seconds. A timeout surfaces as the wrapped
                    ' ApplicationException below.
                    .CommandTimeout = 15
                    ' The caller's SqlParameter objects are attached to this command. Each call
                    ' needs new instances, because AddRange throws for a parameter that another
                    ' command's collection still holds.
                    .Parameters.AddRange(aspParams)

                    ' Fill opens a closed connection and closes it again afterwards. An open
                    ' connection is left open, so scConnection always stays with the caller.
                    Dim sdaVoucher As New SqlDataAdapter(sqlCmd)
                    Using sdaVoucher
                        Using dtVoucher As New clsDtVoucher
                            ' Open the data connection and fill the VoucherTable object
                            sdaVoucher.Fill(dtVoucher)

                            ' Populate the object
                            If dtVoucher.Rows.Count > 0 Then
                                ' Only the first row is returned. There is no ORDER BY, so when
                                ' several rows match, which one comes first is up to SQL Server.
                                drVoucher = CType(dtVoucher.Rows(0), clsDrVoucher)
                            End If
                        End Using
                    End Using
                End With
            End Using

        Catch threadEx As Threading.ThreadAbortException
            ' Thread aborts are rethrown as they are, so callers do not see them as an
            ' ApplicationException.
            Throw
        Catch ex As Exception
            ' Every other failure is wrapped with the original as the inner exception. This
            ' includes the missing "@" error thrown above, which arrives nested inside this
            ' message.
            Throw New ApplicationException("clsDbVoucher.GetDataRow: Error retrieving data from table ""Voucher"": " & ex.Message, ex)
        End Try

        Return drVoucher

    End Function

    ''' <summary>
    ''' Retrieves a single record and initializes a Voucher object
    ''' </summary>
    ''' <param name="aspParams">An array of parameters that is used to generate the WHERE clause</param>
    ''' <returns>A Voucher object</returns>
    Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDrVoucher

        ' Same as GetDataRow, except that string values are compared with LIKE. The caller puts
        ' any % or _ wildcards in the value; a string without wildcards matches only exact text.
        Dim drVoucher As clsDrVoucher = Nothing

        Try
            ' Create a collection for the parameters
            Dim alFilters As New List(Of String)

            ' The initial WHERE clause
            Dim strSql As String = "SELECT [ID], [StoreID], [Number], [ExpirationDate], [DBTimeStamp], [ItemID], [Balance], [voucheronlineID] FROM [Voucher]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                Else
                    ' The choice depends on the value's runtime type, not on the column. A DBNull
                    ' or numeric value gets "=", and "= @X" with a DBNull value matches no rows.
                    If TypeOf spParam.Value Is String Then
                        alFilters.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                    Else
                        alFilters.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                    End If
                End If
            Next

            ' Finish the WHERE clause
            If alFilters.Count > 0 Then
                strSql &= " WHERE " & Join(alFilters.ToArray, " AND ")
            End If

            Dim sqlCmd As New SqlCommand(strSql, scConnection)
            Using sqlCmd
                With sqlCmd
                    .CommandTimeout = 15
                    .Parameters.AddRange(aspParams)

                    Dim sdaVoucher As New SqlDataAdapter(sqlCmd)
                    Using sdaVoucher
                        Using dtVoucher As New clsDtVoucher
                            ' Open the data connection and fill the VoucherTable object
                            sdaVoucher.Fill(dtVoucher)

                            ' Populate the object
                            If dtVoucher.Rows.Count > 0 Then
                                drVoucher = CType(dtVoucher.Rows(0), clsDrVoucher)
                            End If
                        End Using
                    End Using
                End With
            End Using

        Catch threadEx As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbVoucher.GetDataRow: Error retrieving data from table ""Voucher"": " & ex.Message, ex)
        End Try

        Return drVoucher

    End Function

    ''' <summary>
    ''' The ID is bound as an integer parameter. The method returns Nothing when no row has that ID.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDrVoucher

        Dim drVoucher As clsDrVoucher = Nothing

        Try
            ' The initial WHERE clause
            Dim strSql As String = "SELECT [ID], [StoreID], [Number], [ExpirationDate], [DBTimeStamp], [ItemID], [Balance], [voucheronlineID] FROM [Voucher] WHERE [ID] = @ID"

            Dim sqlCmd As New SqlCommand(strSql, scConnection)
            Using sqlCmd
                With sqlCmd
                    .CommandTimeout = 15
                    .Parameters.AddWithValue("@ID", intID)

                    Dim sdaVoucher As New SqlDataAdapter(sqlCmd)
                    Using sdaVoucher
                        Using dtVoucher As New clsDtVoucher
                            ' Open the data connection and fill the VoucherTable object
                            sdaVoucher.Fill(dtVoucher)

                            ' Populate the object
                            If dtVoucher.Rows.Count > 0 Then
                                drVoucher = CType(dtVoucher.Rows(0), clsDrVoucher)
                            End If
                        End Using
                    End Using
                End With
            End Using

        Catch threadEx As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbVoucher.GetDataRow: Error retrieving data from table ""Voucher"": " & ex.Message, ex)
        End Try

        Return drVoucher

    End Function

    ''' <summary>
    ''' Retrieves a set of records and fills a VoucherTable object
    ''' </summary>
    ''' <returns>A VoucherTable object</returns>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection) As clsDtVoucher

        ' This is assigned only inside the Try. Any failure throws, so the Return is reached only
        ' after Fill has succeeded.
        Dim dtVoucher As clsDtVoucher

        Try
            ' Create the command object with the create SQL query
            Dim strSql As String = "SELECT [ID], [StoreID], [Number], [ExpirationDate], [DBTimeStamp], [ItemID], [Balance], [voucheronlineID] FROM [Voucher]"
            Dim sqlCmd As New SqlCommand(strSql, scConnection)
            Using sqlCmd
                With sqlCmd
                    .CommandTimeout = 15

                    ' Create the data adapter
                    Dim sdaVoucher As New SqlDataAdapter(sqlCmd)
                    Using sdaVoucher
                        ' A new table is created on every call and the caller owns it. An empty
                        ' Voucher table gives an empty table, not Nothing.
                        dtVoucher = New clsDtVoucher

                        ' Open the data connection and fill the VoucherTable object
                        sdaVoucher.Fill(dtVoucher)
                    End Using
                End With
            End Using

        Catch threadEx As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbVoucher.GetDataTable: Error retrieving data from table ""Voucher"": " & ex.Message, ex)
        End Try

        Return dtVoucher

    End Function

    ''' <summary>
    ''' Retrieves a set of records and fills a VoucherTable object
    ''' </summary>
    ''' <returns>A VoucherTable object</returns>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDtVoucher

        Dim dtVoucher As clsDtVoucher

        Try
            ' Create the command object with the create SQL query
            Dim strSql As String = "SELECT [ID], [StoreID], [Number], [ExpirationDate], [DBTimeStamp], [ItemID], [Balance], [voucheronlineID] FROM [Voucher] ORDER BY " & CheckVoucherOrderBy(strOrderBy)
            Dim sqlCmd As New SqlCommand(strSql, scConnection)
            Using sqlCmd
                With sqlCmd
                    .CommandTimeout = 15

                    ' Create the data adapter
                    Dim sdaVoucher As New SqlDataAdapter(sqlCmd)
                    Using sdaVoucher
                        dtVoucher = New clsDtVoucher

                        ' Open the data connection and fill the VoucherTable object
                        sdaVoucher.Fill(dtVoucher)
                    End Using
                End With
            End Using

        Catch threadEx As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbVoucher.GetDataTable: Error retrieving data from table ""Voucher"": " & ex.Message, ex)
        End Try

        Return dtVoucher

    End Function

    ''' <summary>
    ''' Retrieves a set of records and fills a VoucherTable object
    ''' </summary>
    ''' <param name="aspParams">An array of parameters that is used to generate the WHERE clause</param>
    ''' <returns>A VoucherTable object</returns>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtVoucher

        ' Returns every row matching all the filters, joined with AND. An empty parameter list
        ' returns the whole table.
        Dim dtVoucher As clsDtVoucher

        Try
            ' Create a collection for the parameters
            Dim alFilters As New List(Of String)

            ' The initial WHERE clause
            Dim strSql As String = "SELECT [ID], [StoreID], [Number], [ExpirationDate], [DBTimeStamp], [ItemID], [Balance], [voucheronlineID] FROM [Voucher]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                Else
                    ' The same rule applies here: the name after "@" must be a Voucher column.
                    alFilters.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            ' Finish the WHERE clause
            If alFilters.Count > 0 Then
                strSql &= " WHERE " & Join(alFilters.ToArray, " AND ")
            End If

            Dim sqlCmd As New SqlCommand(strSql, scConnection)
            Using sqlCmd
                With sqlCmd
                    .CommandTimeout = 15
                    .Parameters.AddRange(aspParams)

                    ' Create the data adapter
                    Dim sdaVoucher As New SqlDataAdapter(sqlCmd)
                    Using sdaVoucher
                        dtVoucher = New clsDtVoucher

                        ' Open the data connection and fill the VoucherTable object
                        sdaVoucher.Fill(dtVoucher)
                    End Using
                End With
            End Using

        Catch threadEx As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbVoucher.GetDataTable: Error retrieving data from table ""Voucher"": " & ex.Message, ex)
        End Try

        Return dtVoucher

    End Function

    ''' <summary>
    ''' Retrieves a set of records and fills a VoucherTable object
    ''' </summary>
    ''' <param name="aspParams">An array of parameters that is used to generate the WHERE clause</param>
    ''' <returns>A VoucherTable object</returns>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtVoucher

        ' The filters come first and the ORDER BY is added after them, because SQL Server requires
        ' ORDER BY to follow WHERE.
        Dim dtVoucher As clsDtVoucher

        Try
            ' Create a collection for the parameters
            Dim alFilters As New List(Of String)

            ' The initial WHERE clause
            Dim strSql As String = "SELECT [ID], [StoreID], [Number], [ExpirationDate], [DBTimeStamp], [ItemID], [Balance], [voucheronlineID] FROM [Voucher]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                Else
                    alFilters.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            ' Finish the WHERE clause
            If alFilters.Count > 0 Then
                strSql &= " WHERE " & Join(alFilters.ToArray, " AND ")
            End If

            ' Attach ORDER BY clause
            strSql &= " ORDER BY " & CheckVoucherOrderBy(strOrderBy)

            ' By this point the ORDER BY text has passed CheckVoucherOrderBy. Only the filter
            ' values travel as parameters.
            Dim sqlCmd As New SqlCommand(strSql, scConnection)
            Using sqlCmd
                With sqlCmd
                    .CommandTimeout = 15
                    .Parameters.AddRange(aspParams)

                    ' Create the data adapter
                    Dim sdaVoucher As New SqlDataAdapter(sqlCmd)
                    Using sdaVoucher
                        dtVoucher = New clsDtVoucher

                        ' Open the data connection and fill the VoucherTable object
                        sdaVoucher.Fill(dtVoucher)
                    End Using
                End With
            End Using

        Catch threadEx As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbVoucher.GetDataTable: Error retrieving data from table ""Voucher"": " & ex.Message, ex)
        End Try

        Return dtVoucher

    End Function

    ''' <summary>
    ''' Retrieves a set of records and fills a VoucherTable object
    ''' </summary>
    ''' <param name="aspParams">An array of parameters that is used to generate the WHERE clause</param>
    ''' <returns>A VoucherTable object</returns>
    Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtVoucher

        ' A string value becomes a LIKE filter and any other value an equality filter. For
        ' example, "@Number" = "GV%" and "@StoreID" = 2 select numbers starting with "GV" in store
        ' 2.
        Dim dtVoucher As clsDtVoucher

        Try
            ' Create a collection for the parameters
            Dim alFilters As New List(Of String)

            ' The initial WHERE clause
            Dim strSql As String = "SELECT [ID], [StoreID], [Number], [ExpirationDate], [DBTimeStamp], [ItemID], [Balance], [voucheronlineID] FROM [Voucher]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                Else
                    ' The test looks at the value's type. A number passed as a string still uses
                    ' LIKE, and SQL Server converts it for the comparison.
                    If TypeOf spParam.Value Is String Then
                        alFilters.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                    Else
                        alFilters.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                    End If
                End If
            Next

            ' Finish the WHERE clause
            If alFilters.Count > 0 Then
                strSql &= " WHERE " & Join(alFilters.ToArray, " AND ")
            End If

            Dim sqlCmd As New SqlCommand(strSql, scConnection)
            Using sqlCmd
                With sqlCmd
                    .CommandTimeout = 15
                    .Parameters.AddRange(aspParams)

                    ' Create the data adapter
                    Dim sdaVoucher As New SqlDataAdapter(sqlCmd)
                    Using sdaVoucher
                        dtVoucher = New clsDtVoucher

                        ' Open the data connection and fill the VoucherTable object
                        sdaVoucher.Fill(dtVoucher)
                    End Using
                End With
            End Using

        Catch threadEx As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbVoucher.GetDataTable: Error retrieving data from table ""Voucher"": " & ex.Message, ex)
        End Try

        Return dtVoucher

    End Function

    ''' <summary>
    ''' Retrieves a set of records and fills a VoucherTable object
    ''' </summary>
    ''' <param name="aspParams">An array of parameters that is used to generate the WHERE clause</param>
    ''' <returns>A VoucherTable object</returns>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtVoucher

        ' Combines the LIKE filters with a checked sort order. The ORDER BY is appended after the
        ' WHERE clause.
        Dim dtVoucher As clsDtVoucher

        Try
            ' Create a collection for the parameters
            Dim alFilters As New List(Of String)

            ' The initial WHERE clause
            Dim strSql As String = "SELECT [ID], [StoreID], [Number], [ExpirationDate], [DBTimeStamp], [ItemID], [Balance], [voucheronlineID] FROM [Voucher]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                Else
                    If TypeOf spParam.Value Is String Then
                        alFilters.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                    Else
                        alFilters.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                    End If
                End If
            Next

            ' Finish the WHERE clause
            If alFilters.Count > 0 Then
                strSql &= " WHERE " & Join(alFilters.ToArray, " AND ")
            End If

            ' Attach ORDER BY clause
            strSql &= " ORDER BY " & CheckVoucherOrderBy(strOrderBy)

            Dim sqlCmd As New SqlCommand(strSql, scConnection)
            Using sqlCmd
                With sqlCmd
                    .CommandTimeout = 15
                    .Parameters.AddRange(aspParams)

                    ' Create the data adapter
                    Dim sdaVoucher As New SqlDataAdapter(sqlCmd)
                    Using sdaVoucher
                        dtVoucher = New clsDtVoucher

                        ' Open the data connection and fill the VoucherTable object
                        sdaVoucher.Fill(dtVoucher)
                    End Using
                End With
            End Using

        Catch threadEx As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbVoucher.GetDataTable: Error retrieving data from table ""Voucher"": " & ex.Message, ex)
        End Try

        Return dtVoucher

    End Function

    ''' <summary>
    ''' Returns a table rather than a single row. When the ID does not exist, the table is empty;
    ''' this differs from GetDataRow, which returns Nothing.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDtVoucher

        Dim dtVoucher As clsDtVoucher

        Try
            ' The initial WHERE clause
            Dim strSql As String = "SELECT [ID], [StoreID], [Number], [ExpirationDate], [DBTimeStamp], [ItemID], [Balance], [voucheronlineID] FROM [Voucher] WHERE [ID] = @ID"

            Dim sqlCmd As New SqlCommand(strSql, scConnection)
            Using sqlCmd
                With sqlCmd
                    .CommandTimeout = 15
                    .Parameters.AddWithValue("@ID", intID)

                    Dim sdaVoucher As New SqlDataAdapter(sqlCmd)
                    Using sdaVoucher
                        dtVoucher = New clsDtVoucher

                        ' Open the data connection and fill the VoucherTable object
                        sdaVoucher.Fill(dtVoucher)
                    End Using
                End With
            End Using

        Catch threadEx As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbVoucher.GetDataTable: Error retrieving data from table ""Voucher"": " & ex.Message, ex)
        End Try

        Return dtVoucher

    End Function

    ''' <summary>
    ''' The filter is on a single ID, so the ORDER BY only matters if more than one row shares that
    ''' ID.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDtVoucher

        Dim dtVoucher As clsDtVoucher

        Try
            ' The initial WHERE clause
            Dim strSql As String = "SELECT [ID], [StoreID], [Number], [ExpirationDate], [DBTimeStamp], [ItemID], [Balance], [voucheronlineID] FROM [Voucher] WHERE [ID] = @ID ORDER BY " & CheckVoucherOrderBy(strOrderBy)

            Dim sqlCmd As New SqlCommand(strSql, scConnection)
            Using sqlCmd
                With sqlCmd
                    .CommandTimeout = 15
                    .Parameters.AddWithValue("@ID", intID)

                    Dim sdaVoucher As New SqlDataAdapter(sqlCmd)
                    Using sdaVoucher
                        dtVoucher = New clsDtVoucher

                        ' Open the data connection and fill the VoucherTable object
                        sdaVoucher.Fill(dtVoucher)
                    End Using
                End With
            End Using

        Catch threadEx As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbVoucher.GetDataTable: Error retrieving data from table ""Voucher"": " & ex.Message, ex)
        End Try

        Return dtVoucher

    End Function

    ''' <summary>
    ''' Retrieves a set of records and fills a Voucher data set object
    ''' </summary>
    ''' <returns>A Voucher data set object</returns>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection) As clsDsVoucher

        ' Rows go into the data set's table named "Voucher". If the data set has no table by that
        ' name, Fill creates one.
        Dim dsVoucher As clsDsVoucher

        Try
            ' Create the command object with the create SQL query
            Dim strSql As String = "SELECT [ID], [StoreID], [Number], [ExpirationDate], [DBTimeStamp], [ItemID], [Balance], [voucheronlineID] FROM [Voucher]"
            Dim sqlCmd As New SqlCommand(strSql, scConnection)
            Using sqlCmd
                With sqlCmd
                    .CommandTimeout = 15

                    ' Create the data adapter
                    Dim sdaVoucher As New SqlDataAdapter(sqlCmd)
                    Using sdaVoucher
                        ' A new data set is created on every call, so Fill never adds rows to an
                        ' earlier result.
                        dsVoucher = New clsDsVoucher

                        ' Open the data connection and fill the Voucher table of the data set
                        sdaVoucher.Fill(dsVoucher, "Voucher")
                    End Using
                End With
            End Using

        Catch threadEx As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbVoucher.GetDataSet: Error retrieving data from table ""Voucher"": " & ex.Message, ex)
        End Try

        Return dsVoucher

    End Function

    ''' <summary>
    ''' Retrieves a set of records and fills a Voucher data set object
    ''' </summary>
    ''' <returns>A Voucher data set object</returns>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDsVoucher

        Dim dsVoucher As clsDsVoucher

        Try
            ' Create the command object with the create SQL query
            Dim strSql As String = "SELECT [ID], [StoreID], [Number], [ExpirationDate], [DBTimeStamp], [ItemID], [Balance], [voucheronlineID] FROM [Voucher] ORDER BY " & CheckVoucherOrderBy(strOrderBy)
            Dim sqlCmd As New SqlCommand(strSql, scConnection)
            Using sqlCmd
                With sqlCmd
                    .CommandTimeout = 15

                    ' Create the data adapter
                    Dim sdaVoucher As New SqlDataAdapter(sqlCmd)
                    Using sdaVoucher
                        dsVoucher = New clsDsVoucher

                        ' Open the data connection and fill the Voucher table of the data set
                        sdaVoucher.Fill(dsVoucher, "Voucher")
                    End Using
                End With
            End Using

        Catch threadEx As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbVoucher.GetDataSet: Error retrieving data from table ""Voucher"": " & ex.Message, ex)
        End Try

        Return dsVoucher

    End Function

    ''' <summary>
    ''' Accepts only a list of column names, each optionally followed by ASC or DESC
    ''' </summary>
    Private Shared Function CheckVoucherOrderBy(ByVal strOrderBy As String) As String
        ' Accepts column names, each optionally in brackets and followed by ASC or DESC, separated
        ' by commas. "[Number] DESC, ExpirationDate" passes. Nothing, an empty string, semicolons,
        ' parentheses and expressions all fail. ASC and DESC match in any letter case.
        If strOrderBy Is Nothing OrElse Not Regex.IsMatch(strOrderBy, "^\s*\[?\w+\]?(\s+(ASC|DESC))?(\s*,\s*\[?\w+\]?(\s+(ASC|DESC))?)*\s*$", RegexOptions.IgnoreCase) Then
            Throw New ApplicationException("Invalid ORDER BY clause: " & strOrderBy)
        End If
        ' The text is returned unchanged. Column names are not checked against the table, so an
        ' unknown name passes here and fails at SQL Server.
        Return strOrderBy
    End Function

#End Region

#End Region

End Class
