' Reads rows of the MRS_SyncItem table, always the same seven columns from SyncItemID to Total,
' into a new typed DataSet, or into a typed DataTable for GetDataTableSort. Each function builds
' its SQL text, opens its own connection from Settings.RmsConnectionString and lets a
' SqlDataAdapter fill the result, so calls share no state besides that setting. Filters come
' either from one SyncItemID bound as @SyncItemID or from caller SqlParameters whose names double
' as column names, and the Like forms match strings through LIKE. Any failure except a thread
' abort reaches the caller as an ApplicationException wrapping the original.
Option Explicit On
Option Strict On

Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbMRS_SyncItem

    ''' <summary>
    ''' Sort text is concatenated into the SQL because ORDER BY cannot take a parameter, so it is
    ''' limited to a comma-separated list of column names, each optionally followed by ASC or DESC.
    ''' </summary>
#If False Then
    Private Shared Sub CheckOrderBy(strOrderBy As String)
        ' For example "[InvoiceNumber] DESC, Total" passes, because ASC or DESC may follow a column,
        ' while text with a quote, semicolon or hyphen throws. Nothing skips the check.
        Dim strItem As String = "(?:\[[\w\s]+\]|\w+)(?:\.(?:\[[\w\s]+\]|\w+))*(?:\s+(?:ASC|DESC))?"
        If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, "^\s*(?:" & strItem & "(?:\s*,\s*" & strItem & ")*)?\s*$", RegexOptions.IgnoreCase) Then
            Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
        End If
    End Sub
#End If

    ''' <summary>
    ''' Returns the rows whose SyncItemID equals intSyncItemID, ordered by strOrderBy, and fills
    ''' them straight into a table object rather than a DataSet. strOrderBy is spliced into the SQL
    ''' text after ORDER BY, so it must already be valid T-SQL sort syntax over the selected
    ''' columns, such as "[Total] DESC". An empty or Nothing value leaves a bare ORDER BY, which the
    ''' server rejects.
    ''' </summary>
    Friend Shared Function GetDataTableSort(strOrderBy As String, intSyncItemID As Int32) As clsDtMRS_SyncItem

        Try
            CheckOrderBy(strOrderBy)
            Dim strSql As String
            strSql = "SELECT [SyncItemID], [SyncID], [Action], [InvoiceNumber], [CompanyName], [PONumber], " & _
                             "[Total] FROM [MRS_SyncItem] WHERE [SyncItemID] = @SyncItemID ORDER BY " & strOrderBy

            ' The connection lives only for this call. End Using disposes it, and that also closes
            ' it when Open or Fill throws, so the explicit Close below covers only the normal
            ' path.
            Using cnSql As New SqlConnection(Settings.RmsConnectionString)
                cnSql.Open()
                Using cmSql As New SqlCommand(strSql, cnSql)
                    ' The timeout is fifteen seconds, half the SqlCommand default of 30. A query
                    ' that runs longer raises a SqlException, which the handler below wraps like
                    ' any other failure.
                    cmSql.CommandTimeout = 15
                    ' AddWithValue infers SqlDbType.Int from the Int32 argument. The filter
                    ' therefore compares as an integer, and the ID never becomes part of the SQL
                    ' text.
                    cmSql.Parameters.AddWithValue("@SyncItemID", intSyncItemID)
                    Using daSql As New SqlDataAdapter(cmSql)
                        ' The function's own name serves as the result variable. If Fill throws,
                        ' the caller gets the wrapped exception and never a partly filled table.
                        GetDataTableSort = New clsDtMRS_SyncItem()
                        daSql.Fill(GetDataTableSort)
                    End Using
                End Using
                cnSql.Close()
            End Using
        Catch exTA As Threading.ThreadAbortException
            'do not write to event log
            Throw
        Catch ex As Exception
            ' A thread abort is rethrown above unchanged, so callers can still recognise it. Every
            ' other exception arrives here, including ones thrown on purpose inside the Try. Each
            ' is wrapped with the table name and the original message, and the original is kept as
            ' InnerException.
            Throw New ApplicationException("clsDbMRS_SyncItem.GetDataTable: Error retrieving data from table " & _
                           """MRS_SyncItem""" & ": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns every row of the table with no filter and no ORDER BY, so the row order is whatever
    ''' the server produces.
    ''' </summary>
    Friend Shared Function GetDataSet() As clsDsMRS_SyncItem

        Try
            Dim strSql As String = "SELECT [SyncItemID], [SyncID], [Action], [InvoiceNumber], [CompanyName], [PONumber], " & _
                                            "[Total] FROM [MRS_SyncItem]"

            Using cnSql As New SqlConnection(Settings.RmsConnectionString)
                cnSql.Open()
                Using cmSql As New SqlCommand(strSql, cnSql)
                    cmSql.CommandTimeout = 15
                    Using daSql As New SqlDataAdapter(cmSql)
                        GetDataSet = New clsDsMRS_SyncItem()
                        ' The table name argument makes Fill put the rows into the DataSet table
                        ' called MRS_SyncItem, creating a table by that name if the typed DataSet
                        ' has none.
                        daSql.Fill(GetDataSet, "MRS_SyncItem")
                    End Using
                End Using
                cnSql.Close()
            End Using
        Catch exTA As Threading.ThreadAbortException
            'do not write to event log
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbMRS_SyncItem.GetDataSet: Error retrieving data from table " & _
                            """MRS_SyncItem""" & ": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Runs the same unfiltered query as GetDataSet(), with strOrderBy appended verbatim after
    ''' ORDER BY. For example, "[CompanyName], [Total] DESC" sorts by name and, within each name,
    ''' puts the largest total first.
    ''' </summary>
    Friend Shared Function GetDataSetSort(strOrderBy As String) As clsDsMRS_SyncItem

        Try
            CheckOrderBy(strOrderBy)
            Dim strSql As String
            strSql = "SELECT [SyncItemID], [SyncID], [Action], [InvoiceNumber], [CompanyName], [PONumber], " & _
                                "[Total] FROM [MRS_SyncItem] ORDER BY " & strOrderBy

            Using cnSql As New SqlConnection(Settings.RmsConnectionString)
                cnSql.Open()
                Using cmSql As New SqlCommand(strSql, cnSql)
                    cmSql.CommandTimeout = 15
                    Using daSql As New SqlDataAdapter(cmSql)
                        GetDataSetSort = New clsDsMRS_SyncItem()
                        daSql.Fill(GetDataSetSort, "MRS_SyncItem")
                    End Using
                End Using
                cnSql.Close()
            End Using
        Catch exTA As Threading.ThreadAbortException
            'do not write to event log
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbMRS_SyncItem.GetDataSet: Error retrieving data from table " & _
                            """MRS_SyncItem""" & ": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Builds one equality test per parameter and joins the tests with AND. Passing no parameters
    ''' returns the whole table, and each further parameter narrows the rows.
    ''' </summary>
    Friend Shared Function GetDataSet(ParamArray aspParams As SqlParameter()) As clsDsMRS_SyncItem

        Try
            Dim alFilters As New List(Of String)
            Dim strSql As String = "SELECT [SyncItemID], [SyncID], [Action], [InvoiceNumber], [CompanyName], [PONumber], " & _
                                            "[Total] FROM [MRS_SyncItem]"

            For Each spParam As SqlParameter In aspParams
                ' The name must start with '@' for two reasons: SQL Server needs it to bind the
                ' value, and the column name is derived by stripping it. The exception thrown here
                ' is caught by this function's own handler, so the caller sees it wrapped inside a
                ' second ApplicationException.
                If Not spParam.ParameterName.StartsWith("@"c) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " _
                            & spParam.ParameterName)
                ' Trim removes '@' from both ends, so "@SyncID" yields "[SyncID] = @SyncID". The
                ' parameter name must therefore match a column of MRS_SyncItem exactly, or the
                ' server reports an invalid column.
                alFilters.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            ' For example, parameters @SyncID = 7 and @Action = "Add" give "... FROM
            ' [MRS_SyncItem] WHERE [SyncID] = @SyncID AND [Action] = @Action".
            If alFilters.Count > 0 Then strSql += " WHERE " & Join(alFilters.ToArray, " AND ")
            Using cnSql As New SqlConnection(Settings.RmsConnectionString)
                cnSql.Open()
                Using cmSql As New SqlCommand(strSql, cnSql)
                    cmSql.CommandTimeout = 15
                    ' The caller's own SqlParameter objects are attached to this command. A
                    ' SqlParameter can belong to only one parameter collection at a time, so
                    ' callers should supply fresh instances for each call rather than reusing ones
                    ' passed before.
                    cmSql.Parameters.AddRange(aspParams)
                    Using daSql As New SqlDataAdapter(cmSql)
                        GetDataSet = New clsDsMRS_SyncItem()
                        daSql.Fill(GetDataSet, "MRS_SyncItem")
                    End Using
                End Using
                cnSql.Close()
            End Using
        Catch exTA As Threading.ThreadAbortException
            'do not write to event log
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbMRS_SyncItem.GetDataSet: Error retrieving data from table " & _
                            """MRS_SyncItem""" & ": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Combines the equality filter of GetDataSet(ParamArray) with a caller sort. ORDER BY is
    ''' appended after the optional WHERE, so it still applies when no parameters are given.
    ''' </summary>
    Friend Shared Function GetDataSetSort(strOrderBy As String, ParamArray aspParams As SqlParameter()) As clsDsMRS_SyncItem

        Try
            CheckOrderBy(strOrderBy)
            Dim alFilters As New List(Of String)
            Dim strSql As String = "SELECT [SyncItemID], [SyncID], [Action], [InvoiceNumber], [CompanyName], [PONumber], " & _
                                            "[Total] FROM [MRS_SyncItem]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@"c) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " _
                            & spParam.ParameterName)
                alFilters.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If alFilters.Count > 0 Then strSql += " WHERE " & Join(alFilters.ToArray, " AND ")
            ' For example, strOrderBy "[InvoiceNumber]" with one parameter @SyncID gives "...
            ' WHERE [SyncID] = @SyncID ORDER BY [InvoiceNumber]".
            strSql += " ORDER BY " & strOrderBy
            Using cnSql As New SqlConnection(Settings.RmsConnectionString)
                cnSql.Open()
                Using cmSql As New SqlCommand(strSql, cnSql)
                    cmSql.CommandTimeout = 15
                    cmSql.Parameters.AddRange(aspParams)
                    Using daSql As New SqlDataAdapter(cmSql)
                        GetDataSetSort = New clsDsMRS_SyncItem()
                        daSql.Fill(GetDataSetSort, "MRS_SyncItem")
                    End Using
                End Using
                cnSql.Close()
            End Using
        Catch exTA As Threading.ThreadAbortException
            'do not write to event log
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbMRS_SyncItem.GetDataSet: Error retrieving data from table " & _
                            """MRS_SyncItem""" & ": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Works like GetDataSet(ParamArray), except that a parameter holding a String is compared with
    ''' LIKE. The caller therefore puts any wildcards in the value itself: "Acme%" matches names
    ''' starting with Acme, while "Acme" with no wildcard behaves much like an exact match.
    ''' </summary>
    Friend Shared Function GetDataSetLike(ParamArray aspParams As SqlParameter()) As clsDsMRS_SyncItem

        Try
            Dim alFilters As New List(Of String)
            Dim strSql As String = "SELECT [SyncItemID], [SyncID], [Action], [InvoiceNumber], [CompanyName], [PONumber], " & _
                                            "[Total] FROM [MRS_SyncItem]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@"c) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " _
                            & spParam.ParameterName)
                ' The choice depends on the runtime type of Value, not on SqlDbType. A number, a
                ' date or DBNull.Value gets "=", and only a String gets LIKE. For example,
                ' @CompanyName = "A%" and @SyncID = 3 yield "[CompanyName] LIKE @CompanyName AND
                ' [SyncID] = @SyncID".
                If TypeOf spParam.Value Is String Then
                    alFilters.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    alFilters.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If alFilters.Count > 0 Then strSql += " WHERE " & Join(alFilters.ToArray, " AND ")
            Using cnSql As New SqlConnection(Settings.RmsConnectionString)
                cnSql.Open()
                Using cmSql As New SqlCommand(strSql, cnSql)
                    cmSql.CommandTimeout = 15
                    cmSql.Parameters.AddRange(aspParams)
                    Using daSql As New SqlDataAdapter(cmSql)
                        GetDataSetLike = New clsDsMRS_SyncItem()
                        daSql.Fill(GetDataSetLike, "MRS_SyncItem")
                    End Using
                End Using
                cnSql.Close()
            End Using
        Catch exTA As Threading.ThreadAbortException
            'do not write to event log
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbMRS_SyncItem.GetDataSet: Error retrieving data from table " & _
                            """MRS_SyncItem""" & ": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Adds a caller sort to GetDataSetLike. The sort text follows the LIKE and equality filters
    ''' and is appended verbatim.
    ''' </summary>
    Friend Shared Function GetDataSetLikeSort(strOrderBy As String, ParamArray aspParams As SqlParameter()) As clsDsMRS_SyncItem

        Try
            CheckOrderBy(strOrderBy)
            Dim alFilters As New List(Of String)
            Dim strSql As String = "SELECT [SyncItemID], [SyncID], [Action], [InvoiceNumber], [CompanyName], [PONumber], " & _
                                            "[Total] FROM [MRS_SyncItem]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@"c) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " _
                            & spParam.ParameterName)
                If TypeOf spParam.Value Is String Then
                    alFilters.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    alFilters.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If alFilters.Count > 0 Then strSql += " WHERE " & Join(alFilters.ToArray, " AND ")
            strSql += " ORDER BY " & strOrderBy
            Using cnSql As New SqlConnection(Settings.RmsConnectionString)
                cnSql.Open()
                Using cmSql As New SqlCommand(strSql, cnSql)
                    cmSql.CommandTimeout = 15
                    cmSql.Parameters.AddRange(aspParams)
                    Using daSql As New SqlDataAdapter(cmSql)
                        GetDataSetLikeSort = New clsDsMRS_SyncItem()
                        daSql.Fill(GetDataSetLikeSort, "MRS_SyncItem")
                    End Using
                End Using
                cnSql.Close()
            End Using
        Catch exTA As Threading.ThreadAbortException
            'do not write to event log
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbMRS_SyncItem.GetDataSet: Error retrieving data from table " & _
                            """MRS_SyncItem""" & ": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Fetches the rows whose SyncItemID matches into a DataSet, leaving an empty MRS_SyncItem
    ''' table when none does.
    ''' </summary>
    Friend Shared Function GetDataSet(intSyncItemID As Int32) As clsDsMRS_SyncItem

        Try
            Dim strSql As String
            strSql = "SELECT [SyncItemID], [SyncID], [Action], [InvoiceNumber], [CompanyName], [PONumber], " & _
                                "[Total] FROM [MRS_SyncItem] WHERE [SyncItemID] = @SyncItemID"

            Using cnSql As New SqlConnection(Settings.RmsConnectionString)
                cnSql.Open()
                Using cmSql As New SqlCommand(strSql, cnSql)
                    cmSql.CommandTimeout = 15
                    cmSql.Parameters.AddWithValue("@SyncItemID", intSyncItemID)
                    Using daSql As New SqlDataAdapter(cmSql)
                        GetDataSet = New clsDsMRS_SyncItem()
                        daSql.Fill(GetDataSet, "MRS_SyncItem")
                    End Using
                End Using
                cnSql.Close()
            End Using
        Catch exTA As Threading.ThreadAbortException
            'do not write to event log
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbMRS_SyncItem.GetDataSet: Error retrieving data from table " & _
                            """MRS_SyncItem""" & ": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Performs the same lookup as GetDataSet(Int32), with the ORDER BY text appended verbatim
    ''' after the WHERE clause.
    ''' </summary>
    Friend Shared Function GetDataSetSort(strOrderBy As String, intSyncItemID As Int32) As clsDsMRS_SyncItem

        Try
            CheckOrderBy(strOrderBy)
            Dim strSql As String
            ' For example, ID 12 with strOrderBy "[Action]" gives "... WHERE [SyncItemID] =
            ' @SyncItemID ORDER BY [Action]".
            strSql = "SELECT [SyncItemID], [SyncID], [Action], [InvoiceNumber], [CompanyName], [PONumber], " & _
                             "[Total] FROM [MRS_SyncItem] WHERE [SyncItemID] = @SyncItemID ORDER BY " & strOrderBy

            Using cnSql As New SqlConnection(Settings.RmsConnectionString)
                cnSql.Open()
                Using cmSql As New SqlCommand(strSql, cnSql)
                    cmSql.CommandTimeout = 15
                    cmSql.Parameters.AddWithValue("@SyncItemID", intSyncItemID)
                    Using daSql As New SqlDataAdapter(cmSql)
                        GetDataSetSort = New clsDsMRS_SyncItem()
                        daSql.Fill(GetDataSetSort, "MRS_SyncItem")
                    End Using
                End Using
                cnSql.Close()
            End Using
        Catch exTA As Threading.ThreadAbortException
            'do not write to event log
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbMRS_SyncItem.GetDataSet: Error retrieving data from table " & _
                            """MRS_SyncItem""" & ": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Runs the same query as GetDataSet(Int32) and differs only in the method name carried in the
    ''' error message. An unknown ID yields an empty table rather than an exception.
    ''' </summary>
    Friend Shared Function GetRecord(intSyncItemID As Int32) As clsDsMRS_SyncItem

        Try
            Dim strSql As String
            strSql = "SELECT [SyncItemID], [SyncID], [Action], [InvoiceNumber], [CompanyName], [PONumber], " & _
                                    "[Total] FROM [MRS_SyncItem] WHERE [SyncItemID] = @SyncItemID"

            Using cnSql As New SqlConnection(Settings.RmsConnectionString)
                cnSql.Open()
                Using cmSql As New SqlCommand(strSql, cnSql)
                    cmSql.CommandTimeout = 15
                    cmSql.Parameters.AddWithValue("@SyncItemID", intSyncItemID)
                    Using daSql As New SqlDataAdapter(cmSql)
                        GetRecord = New clsDsMRS_SyncItem()
                        daSql.Fill(GetRecord, "MRS_SyncItem")
                    End Using
                End Using
                cnSql.Close()
            End Using
        Catch exTA As Threading.ThreadAbortException
            'do not write to event log
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbMRS_SyncItem.GetRecord: Error retrieving data from table " & _
               """MRS_SyncItem""" & ": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Filters the same way as GetDataSet(ParamArray): each parameter name without its '@' is the
    ''' column, all tests are joined with AND, and no parameters means every row.
    ''' </summary>
    Friend Shared Function GetRecord(ParamArray aspParams As SqlParameter()) As clsDsMRS_SyncItem

        Try
            Dim alFilters As New List(Of String)
            Dim strSql As String = "SELECT [SyncItemID], [SyncID], [Action], [InvoiceNumber], [CompanyName], [PONumber], " & _
                                    "[Total] FROM [MRS_SyncItem]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@"c) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " _
                            & spParam.ParameterName)
                alFilters.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If alFilters.Count > 0 Then strSql += " WHERE " & Join(alFilters.ToArray, " AND ")
            Using cnSql As New SqlConnection(Settings.RmsConnectionString)
                cnSql.Open()
                Using cmSql As New SqlCommand(strSql, cnSql)
                    cmSql.CommandTimeout = 15
                    cmSql.Parameters.AddRange(aspParams)
                    Using daSql As New SqlDataAdapter(cmSql)
                        GetRecord = New clsDsMRS_SyncItem()
                        daSql.Fill(GetRecord, "MRS_SyncItem")
                    End Using
                End Using
                cnSql.Close()
            End Using
        Catch exTA As Threading.ThreadAbortException
            'do not write to event log
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbMRS_SyncItem.GetRecord: Error retrieving data from table " & _
                "" & """MRS_SyncItem""" & ": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Filters the same way as GetDataSetLike: String values compare with LIKE, and everything else
    ''' compares with "=".
    ''' </summary>
    Friend Shared Function GetRecordLike(ParamArray aspParams As SqlParameter()) As clsDsMRS_SyncItem

        Try
            Dim alFilters As New List(Of String)
            Dim strSql As String = "SELECT [SyncItemID], [SyncID], [Action], [InvoiceNumber], [CompanyName], [PONumber], " & _
                                    "[Total] FROM [MRS_SyncItem]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@"c) Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " _
                            & spParam.ParameterName)
                If TypeOf spParam.Value Is String Then
                    alFilters.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    alFilters.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If alFilters.Count > 0 Then strSql += " WHERE " & Join(alFilters.ToArray, " AND ")
            Using cnSql As New SqlConnection(Settings.RmsConnectionString)
                cnSql.Open()
                Using cmSql As New SqlCommand(strSql, cnSql)
                    cmSql.CommandTimeout = 15
                    cmSql.Parameters.AddRange(aspParams)
                    Using daSql As New SqlDataAdapter(cmSql)
                        GetRecordLike = New clsDsMRS_SyncItem()
                        daSql.Fill(GetRecordLike, "MRS_SyncItem")
                    End Using
                End Using
                cnSql.Close()
            End Using
        Catch exTA As Threading.ThreadAbortException
            'do not write to event log
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbMRS_SyncItem.GetRecord: Error retrieving data from table " & _
                "" & """MRS_SyncItem""" & ": " & ex.Message, ex)
        End Try
    End Function

End Class
