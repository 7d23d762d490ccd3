' Reads rows from the ShipTo table and returns them as clsDsShipTo data sets, clsDrShipTo rows or
' clsDtShipTo tables. Every query selects the same seventeen columns and differs only in its
' filter (an ID, caller-supplied SqlParameters matched with = or LIKE, or none) and in an optional
' ORDER BY. The data-set methods open and close their own connection from
' Settings.RmsConnectionString, while the row and table methods run on a connection the caller
' passes in. The parameter-driven overloads build each WHERE term from a parameter's name, so
' every name must also be a ShipTo column name. Failures other than thread aborts are rethrown as
' ApplicationException with a "clsDbShipTo.Method:" prefix and the original exception as
' InnerException.
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbShipTo

#Region "Get Data Set Methods"

    ''' <summary>
    ''' Opens a connection of its own for the duration of the call and returns a new data set. When
    ''' no row has the given ID, the data set still comes back, with an empty "ShipTo" table, rather
    ''' than Nothing.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal intID As Integer) As clsDsShipTo
        Try
            Dim strSql As String = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], " & _
                "[Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber] FROM [ShipTo] " & _
                "WHERE [ID] = @ID"

            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(strSql, cn)
                    ' Fifteen seconds for the command to run before SqlClient raises a timeout,
                    ' which the Catch below wraps like any other error.
                    cmd.CommandTimeout = 15
                    ' AddWithValue infers the SQL type from the Integer argument, so @ID is sent
                    ' as an int.
                    cmd.Parameters.AddWithValue("@ID", intID)
                    Using da As New SqlDataAdapter(cmd)
                        GetDataSet = New clsDsShipTo
                        ' Fill puts the rows into the DataTable named "ShipTo" in the data set,
                        ' creating that table if the data set has none by that name.
                        da.Fill(GetDataSet, "ShipTo")
                    End Using ' da
                End Using ' cmd
                cn.Close()
            End Using ' cn

        Catch eX As Threading.ThreadAbortException
            ' Thread aborts are rethrown unchanged so callers see the abort itself rather than an
            ' ApplicationException wrapping it.
            Throw
        Catch ex As Exception
            ' The original exception is kept as InnerException, and its message is appended so the
            ' text alone shows the cause.
            Throw New ApplicationException( _
                "clsDbShipTo.GetDataSet: Error retrieving data from table ""ShipTo"": " & _
                ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Same as GetDataSet, but the caller's sort text is appended after the ID filter.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDsShipTo
        Try
            ' strOrderBy is appended as raw SQL text, not as a parameter, so it must be a complete
            ' ORDER BY list. For example, "[Name] DESC" yields "... WHERE [ID] = @ID ORDER BY
            ' [Name] DESC", while an empty string leaves a bare ORDER BY that the server rejects.
            Dim strSql As String = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], " & _
                "[Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber] FROM [ShipTo] " & _
                "WHERE [ID] = @ID ORDER BY " & strOrderBy

            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(strSql, cn)
                    cmd.CommandTimeout = 15
                    cmd.Parameters.AddWithValue("@ID", intID)
                    Using da As New SqlDataAdapter(cmd)
                        GetDataSetSort = New clsDsShipTo
                        da.Fill(GetDataSetSort, "ShipTo")
                    End Using ' da
                End Using ' cmd
                cn.Close()
            End Using ' cn

        Catch eX As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' The message label reads GetDataSet here as well, so that label alone does not tell
            ' which of the two methods failed.
            Throw New ApplicationException( _
                "clsDbShipTo.GetDataSet: Error retrieving data from table ""ShipTo"": " & _
                ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Runs exactly the same query and fill as GetDataSet. Zero, one or more matching rows all end
    ''' up in the data set's "ShipTo" table.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal intID As Integer) As clsDsShipTo
        Try
            Dim strSql As String = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], " & _
                "[Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber] FROM [ShipTo] " & _
                "WHERE [ID] = @ID"

            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(strSql, cn)
                    cmd.CommandTimeout = 15
                    cmd.Parameters.AddWithValue("@ID", intID)
                    Using da As New SqlDataAdapter(cmd)
                        GetRecord = New clsDsShipTo
                        da.Fill(GetRecord, "ShipTo")
                    End Using ' da
                End Using ' cmd
                cn.Close()
            End Using ' cn

        Catch eX As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbShipTo.GetRecord: Error retrieving data from table ""ShipTo"": " & _
                ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Filters on any combination of columns, each given as a SqlParameter whose name is "@" plus
    ''' the column name. Passing no parameters returns the whole table.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal ParamArray aspParams() As SqlParameter) As clsDsShipTo
        Try

            Dim lstCriteria As New List(Of String)
            For Each spParam As SqlParameter In aspParams
                ' The name is checked before any SQL is built. A name such as "City" throws here,
                ' and the Catch below wraps that ApplicationException inside a second one, so the
                ' text starts with the method prefix.
                If Not spParam.ParameterName.StartsWith("@") Then _
                    Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' Trim removes "@" from both ends to get the column name. "@City" becomes "[City]
                ' = @City", and "@City" plus "@State" give "WHERE [City] = @City AND [State] =
                ' @State". A name that matches no ShipTo column fails on the server instead.
                lstCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next ' spParam
            Dim strSql As String = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], " & _
                "[Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber] FROM [ShipTo]"
            ' With an empty ParamArray no WHERE clause is added and every ShipTo row is returned.
            If lstCriteria.Count > 0 Then _
                strSql &= " WHERE " & String.Join(" AND ", lstCriteria.ToArray)

            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(strSql, cn)
                    cmd.CommandTimeout = 15
                    ' The caller's own SqlParameter objects are attached to this command, so their
                    ' values and types go to the server exactly as the caller set them. ADO.NET
                    ' refuses a parameter that is still in another command's collection.
                    cmd.Parameters.AddRange(aspParams)
                    Using da As New SqlDataAdapter(cmd)
                        GetRecord = New clsDsShipTo
                        da.Fill(GetRecord, "ShipTo")
                    End Using ' da
                End Using ' cmd
                cn.Close()
            End Using ' cn

        Catch eX As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbShipTo.GetRecord: Error retrieving data from table ""ShipTo"": " & _
                ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Works like the ParamArray GetRecord, except that string-valued parameters are matched with
    ''' LIKE, so wildcards in the caller's values take effect.
    ''' </summary>
    Friend Shared Overloads Function GetRecordLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsShipTo
        Try
            Dim lstCriteria As New List(Of String)
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then _
                    Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' Only a String value gets LIKE. For example, @Name = "Sm%" becomes "[Name] LIKE
                ' @Name" and matches every name starting with "Sm". Without a wildcard, LIKE
                ' behaves much like equality.
                If TypeOf spParam.Value Is String Then
                    lstCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    ' Numbers, dates, DBNull.Value and Nothing all fall here, because TypeOf
                    ' Nothing Is String is False. Comparing with = against a null value matches no
                    ' rows.
                    lstCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next ' spParam
            Dim strSql As String = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], " & _
                "[Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber] FROM [ShipTo]"
            If lstCriteria.Count > 0 Then _
                strSql &= " WHERE " & String.Join(" AND ", lstCriteria.ToArray)

            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(strSql, cn)
                    cmd.CommandTimeout = 15
                    cmd.Parameters.AddRange(aspParams)
                    Using da As New SqlDataAdapter(cmd)
                        GetRecordLike = New clsDsShipTo
                        da.Fill(GetRecordLike, "ShipTo")
                    End Using ' da
                End Using ' cmd
                cn.Close()
            End Using ' cn

        Catch eX As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbShipTo.GetRecord: Error retrieving data from table ""ShipTo"": " & _
                ex.Message, ex)
        End Try
    End Function

#End Region ' Get Data Set Methods

#Region "Get Data Reader Methods"

#End Region ' Get Data Reader Methods

#Region "Get Data Row Methods"

    '''<summary>Returns the first data row of the table using the given connection.</summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection) As clsDrShipTo
        ' Stays Nothing when the query returns no rows, so callers must test for Nothing.
        GetDataRow = Nothing
        Try
            Dim strSql As String = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], " & _
                "[Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber] FROM [ShipTo]"
            ' Runs on the caller's connection and neither opens nor closes it itself.
            ' SqlDataAdapter.Fill opens a closed connection and closes it again afterwards, and
            ' leaves an already open one open.
            Using cmd As New SqlCommand(strSql, scConnection)
                cmd.CommandTimeout = 15
                Using da As New SqlDataAdapter(cmd)
                    Using dt As New clsDtShipTo
                        da.Fill(dt)
                        ' Only the first row is kept. With no ORDER BY, which row comes first is
                        ' up to the server.
                        If dt.Rows.Count > 0 Then _
                            GetDataRow = dt.Rows(0)
                    End Using ' dt
                End Using ' da
            End Using ' cmd
        Catch eX As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbShipTo.GetDataRow: Error retrieving data from table ""ShipTo"": " & _
                ex.Message, ex)
        End Try
    End Function

    '''<summary>Returns a data row for the specified parameters using the given connection.</summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() _
        As SqlParameter) As clsDrShipTo
        ' Equality-filter version of GetDataRow. The WHERE clause is built exactly as in the
        ' ParamArray GetRecord, but the work runs on the caller's connection.
        GetDataRow = Nothing
        Try
            Dim lstCriteria As New List(Of String)
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then _
                    Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' "@Zip" becomes "[Zip] = @Zip". Every term is joined with AND, so a row must
                ' match all of the parameters.
                lstCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next ' spParam
            Dim strSql As String = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], " & _
                "[Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber] FROM [ShipTo]"
            If lstCriteria.Count > 0 Then _
                strSql &= " WHERE " & String.Join(" AND ", lstCriteria.ToArray)

            Using cmd As New SqlCommand(strSql, scConnection)
                cmd.CommandTimeout = 15
                cmd.Parameters.AddRange(aspParams)
                Using da As New SqlDataAdapter(cmd)
                    Using dt As New clsDtShipTo
                        da.Fill(dt)
                        ' When several rows match, only the first one returned is kept.
                        If dt.Rows.Count > 0 Then _
                            GetDataRow = dt.Rows(0)
                    End Using ' dt
                End Using ' da
            End Using ' cmd
        Catch eX As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbShipTo.GetDataRow: Error retrieving data from table ""ShipTo"": " & _
                ex.Message, ex)
        End Try
    End Function

    '''<summary>Returns a data row for the specified parameters (wildcarded) using the given connection.</summary>
    Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() _
        As SqlParameter) As clsDrShipTo
        ' Returns the first row matched by the same LIKE-or-equals rules as GetRecordLike, or
        ' Nothing when no row matches.
        GetDataRowLike = Nothing
        Try
            Dim lstCriteria As New List(Of String)
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then _
                    Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' String values use LIKE, so "%" and "_" in them act as wildcards. Any other value
                ' type is compared with =.
                If TypeOf spParam.Value Is String Then
                    lstCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next ' spParam
            Dim strSql As String = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], " & _
                "[Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber] FROM [ShipTo]"
            If lstCriteria.Count > 0 Then _
                strSql &= " WHERE " & String.Join(" AND ", lstCriteria.ToArray)

            Using cmd As New SqlCommand(strSql, scConnection)
                cmd.CommandTimeout = 15
                cmd.Parameters.AddRange(aspParams)
                Using da As New SqlDataAdapter(cmd)
                    Using dt As New clsDtShipTo
                        da.Fill(dt)
                        If dt.Rows.Count > 0 Then _
                            GetDataRowLike = dt.Rows(0)
                    End Using ' dt
                End Using ' da
            End Using ' cmd
        Catch eX As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' This message carries the GetDataRow label, like the equality overload does.
            Throw New ApplicationException( _
                "clsDbShipTo.GetDataRow: Error retrieving data from table ""ShipTo"": " & _
                ex.Message, ex)
        End Try
    End Function

    '''<summary>Returns a data row using the primary key and the given connection.</summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal intID As Integer) As clsDrShipTo
        ' Nothing is returned when no row has the given ID.
        GetDataRow = Nothing
        Try
            Dim strSql As String = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], " & _
                "[Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber] FROM [ShipTo] " & _
                "WHERE [ID] = @ID"

            Using cmd As New SqlCommand(strSql, scConnection)
                cmd.CommandTimeout = 15
                ' The ID is always passed as a parameter, never concatenated into the SQL text.
                cmd.Parameters.AddWithValue("@ID", intID)
                Using da As New SqlDataAdapter(cmd)
                    Using dt As New clsDtShipTo
                        da.Fill(dt)
                        ' An ID shared by several rows would still return just the first row.
                        If dt.Rows.Count > 0 Then _
                            GetDataRow = dt.Rows(0)
                    End Using ' dt
                End Using ' da
            End Using ' cmd

        Catch eX As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbShipTo.GetDataRow: Error retrieving data from table ""ShipTo"": " & _
                ex.Message, ex)
        End Try
    End Function

#End Region ' Get Data Row Methods

#Region "Get Datatable Methods"

    '''<summary>Returns a datatable for the whole table using the given connection.</summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection) As clsDtShipTo
        ' Returns every ShipTo row in a new table, on the caller's connection. An empty ShipTo
        ' table gives an empty clsDtShipTo, not Nothing.
        Try
            Dim strSql As String = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], " & _
                "[Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber] FROM [ShipTo]"

            Using cmd As New SqlCommand(strSql, scConnection)
                cmd.CommandTimeout = 15
                Using da As New SqlDataAdapter(cmd)
                    GetDataTable = New clsDtShipTo
                    da.Fill(GetDataTable)
                End Using ' da
            End Using ' cmd

        Catch eX As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbShipTo.GetDataTable: Error retrieving data from table ""ShipTo"": " & _
                ex.Message, ex)
        End Try
    End Function

    '''<summary>Returns a sorted datatable for the whole table using the given connection.</summary>
    '''<param name="strOrderBy">A string specifying how to sort the table.</param>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDtShipTo
        Try
            ' As in GetDataSetSort, the sort text goes into the SQL unchanged. "[City], [Name]"
            ' produces "... FROM [ShipTo] ORDER BY [City], [Name]".
            Dim strSql As String = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], " & _
                "[Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber] FROM [ShipTo] " & _
                "ORDER BY " & strOrderBy

            Using cmd As New SqlCommand(strSql, scConnection)
                cmd.CommandTimeout = 15
                Using da As New SqlDataAdapter(cmd)
                    GetDataTableSort = New clsDtShipTo
                    da.Fill(GetDataTableSort)
                End Using ' da
            End Using ' cmd

        Catch eX As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbShipTo.GetDataTable: Error retrieving data from table ""ShipTo"": " & _
                ex.Message, ex)
        End Try
    End Function

    '''<summary>Returns a filtered datatable using the given connection.</summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtShipTo
        Try
            Dim lstCriteria As New List(Of String)
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then _
                    Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' Equality terms only, built the same way as in the ParamArray GetRecord. An empty
                ' ParamArray returns the whole table, just like the single-argument overload.
                lstCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next ' spParam
            Dim strSql As String = "SELECT [Address], [Address2], [City], [Company], [Country], [CustomerID], [HQID], [LastUpdated], " & _
                "[Name], [State], [StoreID], [Zip], [ID], [DBTimeStamp], [EmailAddress], [PhoneNumber], [FaxNumber] FROM [ShipTo]"
            If lstCriteria.Count > 0 Then _
                strSql &= " WHERE " & String.Join(" AND ", lstCriteria.ToArray)

            Using cmd As New SqlCommand(strSql, scConnection)
                cmd.CommandTimeout = 15
                ' These are the same objects the caller created, now attached to this command.
                cmd.Parameters.AddRange(aspParams)
                Using da As New SqlDataAdapter(cmd)
                    GetDataTable = New clsDtShipTo
                    ' Every matching row is loaded. Unlike the GetDataRow methods, nothing is cut
                    ' down to the first row.
                    da.Fill(GetDataTable)
                End Using ' da
            End Using ' cmd

        Catch eX As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbShipTo.GetDataTable: Error retrieving data from table ""ShipTo"": " & _
                ex.Message, ex)
        End Try
    End Function

#End Region ' Get Datatable Methods

End Class
