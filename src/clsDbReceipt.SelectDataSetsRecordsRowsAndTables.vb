' Reads rows of the [Receipt] table into typed containers: a clsDsReceipt data set, a clsDtReceipt
' table or one clsDrReceipt row. The data set methods open and close their own connection from
' Settings.RmsConnectionString. The table and row methods run on a SqlConnection the caller
' supplies and never open or close it themselves. Filtered variants build a WHERE clause from the
' caller's SqlParameter names, joined with AND, and the "Like" variants compare string values with
' LIKE. Every method turns any failure into an ApplicationException that keeps the original as
' InnerException, but passes ThreadAbortException through unchanged.
Option Explicit On
Option Strict On

Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbReceipt

#Region "Methods"

    ''' <summary>Fill a new DataSet of type clsDsReceipt, with data from the "Receipt" table.</summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal intID As Int32) As clsDsReceipt
        ' The Try also covers opening the connection, so connection and timeout failures reach the
        ' caller wrapped in the ApplicationException below.
        Try
            ' Form SQL command text.
            Const strSqlBase As String = "SELECT [ID], [Description], [Title], [TemplateCancel], [TemplateDrop], [TemplateLayaway], [TemplatePayment], [TemplatePayout], [TemplateQuote], [TemplateSale], [TemplateWorkOrder], [TemplateReport], [DBTimeStamp], [StoreID] FROM [Receipt] WHERE [ID] = @ID ORDER BY "
            ' strOrderBy is appended verbatim after "ORDER BY ". For example, "[Title] DESC" gives
            ' "... WHERE [ID] = @ID ORDER BY [Title] DESC". An empty string leaves a bare ORDER
            ' BY, which SQL Server rejects, and that error comes back wrapped.
            Dim strSql As String = strSqlBase & strOrderBy

            ' Open connection
            Using myConnection As New SqlConnection(Settings.RmsConnectionString)
                ' The Using block disposes the connection even when Fill throws, so an error never
                ' leaves it open.
                myConnection.Open()

                ' Define command object.
                Using scCommand As New SqlCommand(strSql, myConnection)

                    ' Setup parameters and their values.
                    scCommand.CommandTimeout = 15
                    ' AddWithValue infers the SQL type from the Int32 argument. CommandTimeout is
                    ' in seconds, so a query running past 15 seconds raises a SqlException that is
                    ' then wrapped.
                    scCommand.Parameters.AddWithValue("@ID", intID)

                    ' Get the data.
                    Using da As New SqlDataAdapter(scCommand)
                        ' Assigning to the function name sets the return value. The new data set
                        ' is returned after the Using blocks dispose the adapter, command and
                        ' connection.
                        GetDataSetSort = New clsDsReceipt
                        ' Rows go into the data set's table named "Receipt", which is where
                        ' callers must read them. When no row has the given ID, that table is
                        ' simply empty and the result is still not Nothing.
                        da.Fill(GetDataSetSort, "Receipt")
                    End Using
                End Using
                ' Disposal at End Using would close the connection anyway, so this call only
                ' closes it slightly earlier on the success path.
                myConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            ' ThreadAbortException is rethrown as is, so thread aborts are never turned into
            ' ApplicationException by the general handler below.
            Throw
        Catch ex As Exception
            ' The message gets a method and table prefix, and ex is kept as InnerException so the
            ' original SqlException details survive.
            Throw New ApplicationException("clsDbReceipt.GetDataSet: Error retrieving data from table ""Receipt"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>Get a single row of data from table [Receipt].</summary>
    Friend Shared Function GetRecord(ByVal intID As Int32) As clsDsReceipt
        ' Runs the same query as GetDataSetSort but without ordering. It returns a filled data set
        ' whose "Receipt" table holds every row whose [ID] equals intID, possibly none.
        Try

            ' Initialise objects
            Const strSql As String = "SELECT [ID], [Description], [Title], [TemplateCancel], [TemplateDrop], [TemplateLayaway], [TemplatePayment], [TemplatePayout], [TemplateQuote], [TemplateSale], [TemplateWorkOrder], [TemplateReport], [DBTimeStamp], [StoreID] FROM [Receipt] WHERE [ID] = @ID"

            ' Open connection
            Using myConnection As New SqlConnection(Settings.RmsConnectionString)
                myConnection.Open()

                ' Define command object.
                Using scCommand As New SqlCommand(strSql, myConnection)

                    ' Setup parameters and their values.
                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.AddWithValue("@ID", intID)

                    ' Return the data.
                    Using da As New SqlDataAdapter(scCommand)
                        GetRecord = New clsDsReceipt
                        da.Fill(GetRecord, "Receipt")
                    End Using
                End Using
                myConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbReceipt.GetRecord: Error retrieving data from table ""Receipt"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>Get record(s) from table [Receipt].</summary>
    Friend Shared Function GetRecord(ByVal ParamArray aspParams() As SqlParameter) As clsDsReceipt
        Try

            ' Prepare SQL statement.
            Dim lstWhere As New List(Of String), objParam As SqlParameter
            ' Every filtered method starts from this full column list, so the shape of the result
            ' does not depend on the filter.
            Dim strSql As String = "SELECT [ID], [Description], [Title], [TemplateCancel], [TemplateDrop], [TemplateLayaway], [TemplatePayment], [TemplatePayout], [TemplateQuote], [TemplateSale], [TemplateWorkOrder], [TemplateReport], [DBTimeStamp], [StoreID] FROM [Receipt]"
            For Each objParam In aspParams
                ' A badly named parameter is caught before any connection is opened. Because the
                ' throw is inside the Try, it reaches the caller wrapped a second time, with the
                ' method prefix in front of this message.
                If Not objParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & objParam.ParameterName)
                ' The column name comes from the parameter name with '@' trimmed from both ends.
                ' For example, "@StoreID" gives "[StoreID] = @StoreID", so each name must match a
                ' [Receipt] column exactly.
                lstWhere.Add("[" & objParam.ParameterName.Trim("@"c) & "] = " & objParam.ParameterName)
            Next
            ' With no parameters there is no WHERE and the whole table is read. With "@StoreID"
            ' and "@Title" the query ends " WHERE [StoreID] = @StoreID AND [Title] = @Title".
            If lstWhere.Count > 0 Then strSql = strSql & " WHERE " & Join(lstWhere.ToArray, " AND ")

            ' Initialise objects
            Using myConnection As New SqlConnection(Settings.RmsConnectionString)
                myConnection.Open()

                ' Define command object.
                Using scCommand As New SqlCommand(strSql, myConnection)

                    ' Setup parameters and their values.
                    scCommand.CommandTimeout = 15
                    ' The caller's own SqlParameter objects are attached to this command. ADO.NET
                    ' does not allow one SqlParameter in two collections at once, so the same
                    ' instances cannot be passed again to another call.
                    scCommand.Parameters.AddRange(aspParams)

                    ' Return the data.
                    Using da As New SqlDataAdapter(scCommand)
                        GetRecord = New clsDsReceipt
                        da.Fill(GetRecord, "Receipt")
                    End Using
                End Using
                myConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbReceipt.GetRecord: Error retrieving data from table ""Receipt"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>Get record(s) from table [Receipt], using LIKE statements for any strings.</summary>
    Friend Overloads Shared Function GetRecordLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsReceipt
        ' Works like the ParamArray GetRecord, except that string values are matched with LIKE.
        Try

            ' Prepare SQL statement.
            Dim lstWhere As New List(Of String), objParam As SqlParameter
            Dim strSql As String = "SELECT [ID], [Description], [Title], [TemplateCancel], [TemplateDrop], [TemplateLayaway], [TemplatePayment], [TemplatePayout], [TemplateQuote], [TemplateSale], [TemplateWorkOrder], [TemplateReport], [DBTimeStamp], [StoreID] FROM [Receipt]"
            For Each objParam In aspParams
                If Not objParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & objParam.ParameterName)
                ' Only values whose runtime type is String use LIKE, so the caller supplies any
                ' wildcards. For example, "@Title" set to "Gift%" gives "[Title] LIKE @Title",
                ' matching titles that start with Gift. Numbers, dates and DBNull.Value still use
                ' "=".
                If TypeOf objParam.Value Is String Then
                    lstWhere.Add("[" & objParam.ParameterName.Trim("@"c) & "] LIKE " & objParam.ParameterName)
                Else
                    lstWhere.Add("[" & objParam.ParameterName.Trim("@"c) & "] = " & objParam.ParameterName)
                End If
            Next
            If lstWhere.Count > 0 Then strSql = strSql & " WHERE " & Join(lstWhere.ToArray, " AND ")

            ' Initialise objects
            Using myConnection As New SqlConnection(Settings.RmsConnectionString)
                myConnection.Open()

                ' Define command object.
                Using scCommand As New SqlCommand(strSql, myConnection)

                    ' Setup parameters and their values.
                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.AddRange(aspParams)

                    ' Return the data.
                    Using da As New SqlDataAdapter(scCommand)
                        GetRecordLike = New clsDsReceipt
                        da.Fill(GetRecordLike, "Receipt")
                    End Using
                End Using
                myConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbReceipt.GetRecord: Error retrieving data from table ""Receipt"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>Get record(s) from table [Receipt].</summary>
    Friend Overloads Shared Function GetDataRow(ByVal scConnection As SqlConnection) As clsDrReceipt
        ' Starts as Nothing, and the method returns Nothing when the table has no rows at all.
        Dim objDr As clsDrReceipt = Nothing
        ' Reads the whole unfiltered table on the caller's connection. SqlDataAdapter.Fill opens a
        ' closed connection for the call and closes it again, while an already open one is left
        ' open.
        Try
            ' Prepare SQL statement.
            Const strSql As String = "SELECT [ID], [Description], [Title], [TemplateCancel], [TemplateDrop], [TemplateLayaway], [TemplatePayment], [TemplatePayout], [TemplateQuote], [TemplateSale], [TemplateWorkOrder], [TemplateReport], [DBTimeStamp], [StoreID] FROM [Receipt]"

            ' Initialise objects
            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15

                ' Return the data.
                Using da As New SqlDataAdapter(scCommand)
                    Using dt As New clsDtReceipt
                        ' All rows are loaded into memory even though only the first is returned.
                        da.Fill(dt)
                        ' Without ORDER BY, SQL Server does not fix which row comes back first, so
                        ' with several rows the returned one may differ between calls.
                        If dt.Rows.Count > 0 Then
                            ' The cast assumes the rows of clsDtReceipt are clsDrReceipt
                            ' instances. If they are not, the InvalidCastException arrives wrapped
                            ' as an ApplicationException.
                            objDr = DirectCast(dt.Rows(0), clsDrReceipt)
                        End If
                    End Using
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbReceipt.GetDataRow: Error retrieving data from table ""Receipt"": " & ex.Message, ex)
        End Try
        ' The return sits outside the Try, so Nothing here means the query succeeded but found no
        ' row, never that it failed.
        Return objDr
    End Function

    ''' <summary>Get record(s) from table [Receipt].</summary>
    Friend Overloads Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDrReceipt
        ' Uses the same equality filter as the ParamArray GetRecord but runs on the caller's
        ' connection and keeps only the first matching row, or Nothing if none match.
        Dim objDr As clsDrReceipt = Nothing
        Try
            ' Prepare SQL statement.
            Dim lstWhere As New List(Of String), objParam As SqlParameter
            Dim strSql As String = "SELECT [ID], [Description], [Title], [TemplateCancel], [TemplateDrop], [TemplateLayaway], [TemplatePayment], [TemplatePayout], [TemplateQuote], [TemplateSale], [TemplateWorkOrder], [TemplateReport], [DBTimeStamp], [StoreID] FROM [Receipt]"
            For Each objParam In aspParams
                If Not objParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & objParam.ParameterName)
                ' Each parameter adds one "[Column] = @Column" term, and the terms are ANDed
                ' below.
                lstWhere.Add("[" & objParam.ParameterName.Trim("@"c) & "] = " & objParam.ParameterName)
            Next
            If lstWhere.Count > 0 Then strSql = strSql & " WHERE " & Join(lstWhere.ToArray, " AND ")

            ' Initialise objects
            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                ' Parameters are added after the SQL text is built. The names used in the WHERE
                ' text and in the collection are therefore the same objects and always agree.
                scCommand.Parameters.AddRange(aspParams)

                ' Return the data.
                Using da As New SqlDataAdapter(scCommand)
                    Using dt As New clsDtReceipt
                        da.Fill(dt)
                        If dt.Rows.Count > 0 Then
                            objDr = DirectCast(dt.Rows(0), clsDrReceipt)
                        End If
                    End Using
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbReceipt.GetDataRow: Error retrieving data from table ""Receipt"": " & ex.Message, ex)
        End Try
        Return objDr
    End Function

    ''' <summary>Get record(s) from table [Receipt], using LIKE statements for any strings.</summary>
    Friend Overloads Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDrReceipt
        ' Row counterpart of GetRecordLike: string values use LIKE, everything else uses "=". Only
        ' the first match is returned, or Nothing if there is none.
        Dim objDr As clsDrReceipt = Nothing
        Try
            ' Prepare SQL statement.
            Dim lstWhere As New List(Of String), objParam As SqlParameter
            Dim strSql As String = "SELECT [ID], [Description], [Title], [TemplateCancel], [TemplateDrop], [TemplateLayaway], [TemplatePayment], [TemplatePayout], [TemplateQuote], [TemplateSale], [TemplateWorkOrder], [TemplateReport], [DBTimeStamp], [StoreID] FROM [Receipt]"
            For Each objParam In aspParams
                If Not objParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & objParam.ParameterName)
                ' The choice depends on the value's type at call time, not on the column type. A
                ' number passed as a string therefore still produces LIKE.
                If TypeOf objParam.Value Is String Then
                    lstWhere.Add("[" & objParam.ParameterName.Trim("@"c) & "] LIKE " & objParam.ParameterName)
                Else
                    lstWhere.Add("[" & objParam.ParameterName.Trim("@"c) & "] = " & objParam.ParameterName)
                End If
            Next
            If lstWhere.Count > 0 Then strSql = strSql & " WHERE " & Join(lstWhere.ToArray, " AND ")

            ' Initialise objects
            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)

                ' Return the data.
                Using da As New SqlDataAdapter(scCommand)
                    Using dt As New clsDtReceipt
                        da.Fill(dt)
                        If dt.Rows.Count > 0 Then
                            ' When a LIKE pattern matches several rows, only one is kept, and
                            ' which one is not fixed without an ORDER BY.
                            objDr = DirectCast(dt.Rows(0), clsDrReceipt)
                        End If
                    End Using
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbReceipt.GetDataRow: Error retrieving data from table ""Receipt"": " & ex.Message, ex)
        End Try
        Return objDr
    End Function

    ''' <summary>Get a single row of data from table [Receipt].</summary>
    Friend Overloads Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal intID As Int32) As clsDrReceipt
        ' Looks up a row by [ID] on the caller's connection. The result is Nothing when no row has
        ' that ID, and otherwise the first row returned.
        Dim objDr As clsDrReceipt = Nothing
        Try

            ' Initialise objects
            Const strSql As String = "SELECT [ID], [Description], [Title], [TemplateCancel], [TemplateDrop], [TemplateLayaway], [TemplatePayment], [TemplatePayout], [TemplateQuote], [TemplateSale], [TemplateWorkOrder], [TemplateReport], [DBTimeStamp], [StoreID] FROM [Receipt] WHERE [ID] = @ID"

            ' Define command object.
            Using scCommand As New SqlCommand(strSql, scConnection)
                ' Same 15-second limit as every other query here. A timeout surfaces as the
                ' wrapped ApplicationException, not as Nothing.
                scCommand.CommandTimeout = 15

                ' Setup parameters and their values.
                scCommand.Parameters.AddWithValue("@ID", intID)

                ' Return the data.
                Using da As New SqlDataAdapter(scCommand)
                    Using dt As New clsDtReceipt
                        da.Fill(dt)
                        If dt.Rows.Count > 0 Then
                            objDr = DirectCast(dt.Rows(0), clsDrReceipt)
                        End If
                    End Using
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbReceipt.GetDataRow: Error retrieving data from table ""Receipt"": " & ex.Message, ex)
        End Try
        Return objDr
    End Function

    ''' <summary>Get record(s) from table [Receipt].</summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection) As clsDtReceipt
        ' Returns every row of [Receipt] on the caller's connection. On success the table is never
        ' Nothing, and it is empty when the table has no rows.
        Try

            ' Prepare SQL statement.
            Const strSql As String = "SELECT [ID], [Description], [Title], [TemplateCancel], [TemplateDrop], [TemplateLayaway], [TemplatePayment], [TemplatePayout], [TemplateQuote], [TemplateSale], [TemplateWorkOrder], [TemplateReport], [DBTimeStamp], [StoreID] FROM [Receipt]"

            ' Initialise objects
            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15

                ' Return the data.
                Using da As New SqlDataAdapter(scCommand)
                    ' objDt is deliberately not in a Using, so it outlives this method while the
                    ' adapter and command are disposed.
                    Dim objDt As New clsDtReceipt
                    da.Fill(objDt)
                    ' Returning inside the Using blocks still runs their disposal before the
                    ' caller gets the table.
                    Return objDt
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbReceipt.GetDataTable: Error retrieving data from table ""Receipt"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>Get record(s) from table [Receipt] and sort by specified column.</summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDtReceipt
        Try

            ' Prepare SQL statement.
            Const strSqlBase As String = "SELECT [ID], [Description], [Title], [TemplateCancel], [TemplateDrop], [TemplateLayaway], [TemplatePayment], [TemplatePayout], [TemplateQuote], [TemplateSale], [TemplateWorkOrder], [TemplateReport], [DBTimeStamp], [StoreID] FROM [Receipt] ORDER BY "
            ' strOrderBy becomes the whole ORDER BY clause and is not checked here. For example,
            ' "[StoreID], [Title]" sorts by store and then by title.
            Dim strSql As String = strSqlBase & strOrderBy

            ' Initialise objects
            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15

                ' Return the data.
                Using da As New SqlDataAdapter(scCommand)
                    Dim objDt As New clsDtReceipt
                    da.Fill(objDt)
                    Return objDt
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbReceipt.GetDataTable: Error retrieving data from table ""Receipt"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>Get record(s) from table [Receipt].</summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtReceipt
        ' Combines the equality filter with the table result. Passing no parameters gives the same
        ' rows as the one-argument GetDataTable.
        Try

            ' Prepare SQL statement.
            Dim lstWhere As New List(Of String), objParam As SqlParameter
            Dim strSql As String = "SELECT [ID], [Description], [Title], [TemplateCancel], [TemplateDrop], [TemplateLayaway], [TemplatePayment], [TemplatePayout], [TemplateQuote], [TemplateSale], [TemplateWorkOrder], [TemplateReport], [DBTimeStamp], [StoreID] FROM [Receipt]"
            For Each objParam In aspParams
                If Not objParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & objParam.ParameterName)
                lstWhere.Add("[" & objParam.ParameterName.Trim("@"c) & "] = " & objParam.ParameterName)
            Next
            If lstWhere.Count > 0 Then strSql = strSql & " WHERE " & Join(lstWhere.ToArray, " AND ")

            ' Initialise objects
            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                ' As elsewhere, the caller's SqlParameter instances now belong to this command's
                ' parameter collection.
                scCommand.Parameters.AddRange(aspParams)

                ' Return the data.
                Using da As New SqlDataAdapter(scCommand)
                    Dim objDt As New clsDtReceipt
                    da.Fill(objDt)
                    Return objDt
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbReceipt.GetDataTable: Error retrieving data from table ""Receipt"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>Get record(s) from table [Receipt] and sort by specified column.</summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtReceipt
        ' Filtered and sorted table: the WHERE clause is built from the parameters first, and then
        ' the ORDER BY text is appended.
        Try

            ' Prepare SQL statement.
            Dim lstWhere As New List(Of String), objParam As SqlParameter
            Dim strSql As String = "SELECT [ID], [Description], [Title], [TemplateCancel], [TemplateDrop], [TemplateLayaway], [TemplatePayment], [TemplatePayout], [TemplateQuote], [TemplateSale], [TemplateWorkOrder], [TemplateReport], [DBTimeStamp], [StoreID] FROM [Receipt]"
            For Each objParam In aspParams
                If Not objParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & objParam.ParameterName)
                lstWhere.Add("[" & objParam.ParameterName.Trim("@"c) & "] = " & objParam.ParameterName)
            Next
            ' WHERE must come before ORDER BY in the statement, which is why the filter is added
            ' first.
            If lstWhere.Count > 0 Then strSql = strSql & " WHERE " & Join(lstWhere.ToArray, " AND ")
            ' With "@StoreID" and strOrderBy "[Description]", the query ends "FROM [Receipt] WHERE
            ' [StoreID] = @StoreID ORDER BY [Description]". With no parameters it is just the
            ' sorted whole table.
            strSql = strSql & " ORDER BY " & strOrderBy

            ' Initialise objects
            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)

                ' Return the data.
                Using da As New SqlDataAdapter(scCommand)
                    Dim objDt As New clsDtReceipt
                    da.Fill(objDt)
                    ' Rows arrive in the requested order, and an empty table is returned when
                    ' nothing matches.
                    Return objDt
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbReceipt.GetDataTable: Error retrieving data from table ""Receipt"": " & ex.Message, ex)
        End Try
    End Function

#End Region

End Class
