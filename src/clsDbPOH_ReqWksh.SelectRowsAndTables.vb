Option Explicit On
Option Strict On

Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbPOH_ReqWksh

#Region " Select "

#Region " Select Row "

    ''' <summary>
    ''' Get first Data Row using only primary key or unique fields
    ''' </summary>
    ''' <returns>clsDrPOH_ReqWksh if found; otherwise Nothing.</returns>
    Friend Shared Function GetDataRow() As clsDrPOH_ReqWksh

        Dim odrTarget As clsDrPOH_ReqWksh = Nothing

        Try

            ' With no WHERE and no ORDER BY this reads the whole table and returns whichever row
            ' SQL Server delivers first. That order is not guaranteed and may differ between
            ' calls.
            Dim strSql As String = _
               "SELECT [ID], [BatchID], [ItemID], [DocType], [PartnerID], [Quantity], [Detail], [UserID], [LastUpdated]" & _
               " FROM [POH_ReqWksh]"

            ' defines connection that will be used. Connection is only open briefly to do this query.
            Using cnSql As New SqlConnection(Settings.RmsConnectionString)

                cnSql.Open()

                ' defines datalayer object
                Using cmSql As New SqlCommand(strSql, cnSql)

                    ' Fifteen seconds, half the SqlCommand default of 30. A slower query raises a
                    ' SqlException, which is wrapped below.
                    cmSql.CommandTimeout = 15

                    ' fill the data table
                    Using daTarget As New SqlDataAdapter(cmSql)


                        Using dtTarget As New clsDtPOH_ReqWksh()

                            daTarget.Fill(dtTarget)

                            If dtTarget.Rows.Count > 0 Then
                                ' DirectCast requires the typed table to create clsDrPOH_ReqWksh
                                ' rows; otherwise the InvalidCastException is wrapped below. All
                                ' matching rows are fetched but only the first is returned, and
                                ' that row still belongs to dtTarget.
                                odrTarget = DirectCast(dtTarget.Rows(0), clsDrPOH_ReqWksh)
                            End If  'If dtTarget.Rows.Count > 0 Then

                        End Using  'Using dtTarget

                    End Using  'Using daTarget

                End Using  'Using cmSql

                ' Reached only on success; the Using block also closes the connection when an
                ' exception leaves early.
                cnSql.Close()

            End Using  'Using cnSql

        Catch exThread As Threading.ThreadAbortException
            ' Rethrown unchanged so a thread abort is not reported as a data error.
            Throw
        Catch exApp As Exception
            ' Every other failure (connection, timeout, SQL error, parameter check) is wrapped
            ' with the method and table name, and the original stays in InnerException.
            Throw New System.ApplicationException("clsDbPOH_ReqWksh.GetDataRow: Error retrieving data from table ""POH_ReqWksh"": " & exApp.Message, exApp)
        End Try

        Return odrTarget

    End Function  'GetDataRow

#End Region ' Select Single Row 

#Region " Select Rows using Parameters "

    ''' <summary>
    ''' Get Data Row using parameters
    ''' </summary>
    ''' <param name="aspParams">Array of SqlParameters.</param>
    ''' <returns>clsDrPOH_ReqWksh if found; otherwise Nothing.</returns>
    Friend Shared Function GetDataRow(ByVal ParamArray aspParams As SqlParameter()) As clsDrPOH_ReqWksh

        Dim odrTarget As clsDrPOH_ReqWksh = Nothing

        Try

            Dim aWheres As New List(Of String)

            Dim strSql As String = _
               "SELECT [ID], [BatchID], [ItemID], [DocType], [PartnerID], [Quantity], [Detail], [UserID], [LastUpdated]" & _
               " FROM [POH_ReqWksh]"

            ' Build select based on parameters
            For Each spParam As SqlParameter In aspParams
                ' This throw is inside the Try, so callers see it wrapped in the outer
                ' ApplicationException behind the "Error retrieving data" prefix.
                If Not spParam.ParameterName.StartsWith("@"c) Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' The parameter name doubles as the column name: "@BatchID" becomes "[BatchID] =
                ' @BatchID". Trim removes '@' from both ends, and what is left must be a real
                ' column or the query fails at the server.
                aWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next spParam
            If aWheres.Count > 0 Then
                ' For example, @BatchID = 5 and @ItemID = 7 give " WHERE [BatchID] = @BatchID AND
                ' [ItemID] = @ItemID". An empty parameter list adds no WHERE, so the first row of
                ' the whole table is returned, in no guaranteed order.
                strSql &= " WHERE " & Join(aWheres.ToArray, " AND ")
            End If

            ' defines connection that will be used. Connection is only open briefly to do this query.
            Using cnSql As New SqlConnection(Settings.RmsConnectionString)

                cnSql.Open()

                ' defines datalayer object
                Using cmSql As New SqlCommand(strSql, cnSql)

                    cmSql.CommandTimeout = 15

                    ' A SqlParameter can belong to only one SqlParameterCollection, and disposing
                    ' the command does not empty its collection. Callers therefore need fresh
                    ' SqlParameter objects for each call; reusing one raises an ArgumentException,
                    ' which is wrapped below.
                    cmSql.Parameters.AddRange(aspParams)

                    ' fill the data table
                    Using daTarget As New SqlDataAdapter(cmSql)


                        Using dtTarget As New clsDtPOH_ReqWksh()

                            daTarget.Fill(dtTarget)

                            If dtTarget.Rows.Count > 0 Then
                                ' A miss leaves odrTarget as Nothing rather than throwing.
                                odrTarget = DirectCast(dtTarget.Rows(0), clsDrPOH_ReqWksh)
                            End If  'If dtTarget.Rows.Count > 0 Then

                        End Using  'Using dtTarget

                    End Using  'Using daTarget

                End Using  'Using cmSql

                cnSql.Close()

            End Using  'Using cnSql

        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch exApp As Exception
            Throw New System.ApplicationException("clsDbPOH_ReqWksh.GetDataRow: Error retrieving data from table ""POH_ReqWksh"": " & exApp.Message, exApp)
        End Try

        Return odrTarget

    End Function  'GetDataRow


    ''' <summary>
    ''' Get Data Row using parameters. Uses LIKE for string parameters.
    ''' </summary>
    ''' <param name="aspParams">Array of SqlParameters.</param>
    ''' <returns>clsDrPOH_ReqWksh if found; otherwise Nothing.</returns>
    Friend Shared Function GetDataRowLike(ByVal ParamArray aspParams As SqlParameter()) As clsDrPOH_ReqWksh

        Dim odrTarget As clsDrPOH_ReqWksh = Nothing

        Try

            Dim aWheres As New List(Of String)

            Dim strSql As String = _
               "SELECT [ID], [BatchID], [ItemID], [DocType], [PartnerID], [Quantity], [Detail], [UserID], [LastUpdated]" & _
               " FROM [POH_ReqWksh]"

            ' Build select based on parameters
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@"c) Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' Only String values switch to LIKE. No wildcards are added, so the caller puts %
                ' or _ in the value itself (e.g. "abc%"); without wildcard characters LIKE behaves
                ' like equality. Nothing or DBNull values are not String and fall through to "=",
                ' which matches no row under SQL Server's default ANSI_NULLS setting.
                If TypeOf spParam.Value Is String Then
                    ' For example, @Detail = "abc%" gives "[Detail] LIKE @Detail".
                    aWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    aWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next spParam
            If aWheres.Count > 0 Then
                strSql &= " WHERE " & Join(aWheres.ToArray, " AND ")
            End If

            ' defines connection that will be used. Connection is only open briefly to do this query.
            Using cnSql As New SqlConnection(Settings.RmsConnectionString)

                cnSql.Open()

                ' defines datalayer object
                Using cmSql As New SqlCommand(strSql, cnSql)

                    cmSql.CommandTimeout = 15

                    cmSql.Parameters.AddRange(aspParams)

                    ' fill the data table
                    Using daTarget As New SqlDataAdapter(cmSql)


                        Using dtTarget As New clsDtPOH_ReqWksh()

                            daTarget.Fill(dtTarget)

                            If dtTarget.Rows.Count > 0 Then
                                odrTarget = DirectCast(dtTarget.Rows(0), clsDrPOH_ReqWksh)
                            End If  'If dtTarget.Rows.Count > 0 Then

                        End Using  'Using dtTarget

                    End Using  'Using daTarget

                End Using  'Using cmSql

                cnSql.Close()

            End Using  'Using cnSql

        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch exApp As Exception
            Throw New System.ApplicationException("clsDbPOH_ReqWksh.GetDataRow: Error retrieving data from table ""POH_ReqWksh"": " & exApp.Message, exApp)
        End Try

        Return odrTarget

    End Function  'GetDataRowLike

#End Region ' Select Rows using Parameters 

#Region " Select Rows using Value List "

#Region " Primary Key "

    ''' <summary>
    ''' Gets a single row of data from Data Table based on primary key
    ''' </summary>
    ''' <param name="intID">Value for [ID].</param>
    ''' <returns>clsDrPOH_ReqWksh if found; otherwise Nothing.</returns>
    Friend Shared Function GetDataRow(ByVal intID As Int32) As clsDrPOH_ReqWksh

        Dim odrTarget As clsDrPOH_ReqWksh = Nothing

        Try

            Dim strSql As String = _
               "SELECT [ID], [BatchID], [ItemID], [DocType], [PartnerID], [Quantity], [Detail], [UserID], [LastUpdated]" & _
               " FROM [POH_ReqWksh]" & _
               " WHERE [ID] = @ID"

            ' defines connection that will be used. Connection is only open briefly to do this query.
            Using cnSql As New SqlConnection(Settings.RmsConnectionString)

                cnSql.Open()

                ' defines datalayer object
                Using cmSql As New SqlCommand(strSql, cnSql)

                    cmSql.CommandTimeout = 15

                    ' AddWithValue with an Int32 types @ID as SQL int.
                    cmSql.Parameters.AddWithValue("@ID", intID)

                    ' fill the data table
                    Using daTarget As New SqlDataAdapter(cmSql)


                        Using dtTarget As New clsDtPOH_ReqWksh()

                            daTarget.Fill(dtTarget)

                            If dtTarget.Rows.Count > 0 Then
                                ' No match leaves odrTarget as Nothing; no exception is raised for
                                ' a missing ID.
                                odrTarget = DirectCast(dtTarget.Rows(0), clsDrPOH_ReqWksh)
                            End If  'If dtTarget.Rows.Count > 0 Then

                        End Using  'Using dtTarget

                    End Using  'Using daTarget

                End Using  'Using cmSql

                cnSql.Close()

            End Using  'Using cnSql

        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch exApp As Exception
            Throw New System.ApplicationException("clsDbPOH_ReqWksh.GetDataRow: Error retrieving data from table ""POH_ReqWksh"": " & exApp.Message, exApp)
        End Try

        Return odrTarget

    End Function  'GetDataRow

#End Region 'Select Rows using Value List Primary Key 

#End Region ' Select Rows using Value List 

#Region " Select Table "

    ''' <summary>
    ''' Fill Data Table with all rows
    ''' </summary>
    ''' <returns>Data Table.</returns>
    Friend Shared Function GetDataTable() As clsDtPOH_ReqWksh

        Dim dtTarget As clsDtPOH_ReqWksh

        Try

            Dim strSql As String = _
               "SELECT [ID], [BatchID], [ItemID], [DocType], [PartnerID], [Quantity], [Detail], [UserID], [LastUpdated]" & _
               " FROM [POH_ReqWksh]"

            ' defines connection that will be used. Connection is only open briefly to do this query.
            Using cnSql As New SqlConnection(Settings.RmsConnectionString)

                cnSql.Open()

                ' defines datalayer object
                Using cmSql As New SqlCommand(strSql, cnSql)

                    cmSql.CommandTimeout = 15

                    ' fill the data table
                    Using daTarget As New SqlDataAdapter(cmSql)


                        ' The adapter maps result columns to the typed table's columns by name, so
                        ' the SELECT list and the table's column names must agree.
                        dtTarget = New clsDtPOH_ReqWksh()
                        daTarget.Fill(dtTarget)

                    End Using  'Using daTarget

                End Using  'Using cmSql

                cnSql.Close()

            End Using  'Using cnSql

        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch exApp As Exception
            Throw New System.ApplicationException("clsDbPOH_ReqWksh.GetDataTable: Error retrieving data from table ""POH_ReqWksh"": " & exApp.Message, exApp)
        End Try

        ' dtTarget is assigned only inside the Using blocks, but every path that skips the
        ' assignment throws first. The returned table is therefore never Nothing; an empty table
        ' means no rows.
        Return dtTarget

    End Function  'GetDataTable

    ''' <summary>
    ''' Fill Data Table with all rows
    ''' </summary>
    ''' <param name="strOrderBy">Field List to Sort by.</param>
    ''' <returns>Data Table.</returns>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String) As clsDtPOH_ReqWksh

        Dim dtTarget As clsDtPOH_ReqWksh

        Try

            Dim strSql As String = _
               "SELECT [ID], [BatchID], [ItemID], [DocType], [PartnerID], [Quantity], [Detail], [UserID], [LastUpdated]" & _
               " FROM [POH_ReqWksh]" & _
               " ORDER BY " & CheckOrderBy(strOrderBy)

            ' defines connection that will be used. Connection is only open briefly to do this query.
            Using cnSql As New SqlConnection(Settings.RmsConnectionString)

                cnSql.Open()

                ' defines datalayer object
                Using cmSql As New SqlCommand(strSql, cnSql)

                    cmSql.CommandTimeout = 15

                    ' fill the data table
                    Using daTarget As New SqlDataAdapter(cmSql)


                        dtTarget = New clsDtPOH_ReqWksh()
                        daTarget.Fill(dtTarget)

                    End Using  'Using daTarget

                End Using  'Using cmSql

                cnSql.Close()

            End Using  'Using cnSql

        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch exApp As Exception
            Throw New System.ApplicationException("clsDbPOH_ReqWksh.GetDataTable: Error retrieving data from table ""POH_ReqWksh"": " & exApp.Message, exApp)
        End Try

        Return dtTarget

    End Function  'GetDataTableSort

#Region " Select Table using Parameters "

    ''' <summary>
    ''' Fill Data Table with all rows that meet parameters
    ''' </summary>
    ''' <param name="aspParams">Array of SqlParameters.</param>
    ''' <returns>Data Table.</returns>
    Friend Shared Function GetDataTable(ByVal ParamArray aspParams As SqlParameter()) As clsDtPOH_ReqWksh

        Dim dtTarget As clsDtPOH_ReqWksh

        Try

            Dim aWheres As New List(Of String)

            Dim strSql As String = _
               "SELECT [ID], [BatchID], [ItemID], [DocType], [PartnerID], [Quantity], [Detail], [UserID], [LastUpdated]" & _
               " FROM [POH_ReqWksh]"

            ' Build select based on parameters
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@"c) Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                aWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next spParam
            If aWheres.Count > 0 Then
                ' With no parameters there is no WHERE, so every row is returned.
                strSql &= " WHERE " & Join(aWheres.ToArray, " AND ")
            End If

            ' defines connection that will be used. Connection is only open briefly to do this query.
            Using cnSql As New SqlConnection(Settings.RmsConnectionString)

                cnSql.Open()

                ' defines datalayer object
                Using cmSql As New SqlCommand(strSql, cnSql)

                    cmSql.CommandTimeout = 15

                    cmSql.Parameters.AddRange(aspParams)

                    ' fill the data table
                    Using daTarget As New SqlDataAdapter(cmSql)


                        dtTarget = New clsDtPOH_ReqWksh()
                        daTarget.Fill(dtTarget)

                    End Using  'Using daTarget

                End Using  'Using cmSql

                cnSql.Close()

            End Using  'Using cnSql

        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch exApp As Exception
            Throw New System.ApplicationException("clsDbPOH_ReqWksh.GetDataTable: Error retrieving data from table ""POH_ReqWksh"": " & exApp.Message, exApp)
        End Try

        Return dtTarget

    End Function  'GetDataTable

    ''' <summary>
    ''' Fill Data Table with all rows that meet parameters
    ''' </summary>
    ''' <param name="strOrderBy">Field List to Sort by.</param>
    ''' <param name="aspParams">Array of SqlParameters.</param>
    ''' <returns>Data Table.</returns>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal ParamArray aspParams As SqlParameter()) As clsDtPOH_ReqWksh

        Dim dtTarget As clsDtPOH_ReqWksh

        Try

            Dim aWheres As New List(Of String)

            Dim strSql As String = _
               "SELECT [ID], [BatchID], [ItemID], [DocType], [PartnerID], [Quantity], [Detail], [UserID], [LastUpdated]" & _
               " FROM [POH_ReqWksh]"

            ' Build select based on parameters
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@"c) Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                aWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next spParam
            If aWheres.Count > 0 Then
                strSql &= " WHERE " & Join(aWheres.ToArray, " AND ")
            End If

            ' ORDER BY has to follow the WHERE clause, so it is appended only after the filter is
            ' complete.
            strSql &= " ORDER BY " & CheckOrderBy(strOrderBy)

            ' defines connection that will be used. Connection is only open briefly to do this query.
            Using cnSql As New SqlConnection(Settings.RmsConnectionString)

                cnSql.Open()

                ' defines datalayer object
                Using cmSql As New SqlCommand(strSql, cnSql)

                    cmSql.CommandTimeout = 15

                    cmSql.Parameters.AddRange(aspParams)

                    ' fill the data table
                    Using daTarget As New SqlDataAdapter(cmSql)


                        dtTarget = New clsDtPOH_ReqWksh()
                        daTarget.Fill(dtTarget)

                    End Using  'Using daTarget

                End Using  'Using cmSql

                cnSql.Close()

            End Using  'Using cnSql

        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch exApp As Exception
            Throw New System.ApplicationException("clsDbPOH_ReqWksh.GetDataTable: Error retrieving data from table ""POH_ReqWksh"": " & exApp.Message, exApp)
        End Try

        Return dtTarget

    End Function  'GetDataTableSort

    ''' <summary>
    ''' Fill Data Table with all rows that meet parameters. Uses LIKE for string parameters.
    ''' </summary>
    ''' <param name="aspParams">Array of SqlParameters.</param>
    ''' <returns>Data Table.</returns>
    Friend Shared Function GetDataTableLike(ByVal ParamArray aspParams As SqlParameter()) As clsDtPOH_ReqWksh

        Dim dtTarget As clsDtPOH_ReqWksh

        Try

            Dim aWheres As New List(Of String)

            Dim strSql As String = _
               "SELECT [ID], [BatchID], [ItemID], [DocType], [PartnerID], [Quantity], [Detail], [UserID], [LastUpdated]" & _
               " FROM [POH_ReqWksh]"

            ' Build select based on parameters
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@"c) Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' Same rule as the single-row LIKE search: only String values use LIKE, and the
                ' caller supplies any wildcards.
                If TypeOf spParam.Value Is String Then
                    aWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    aWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next spParam
            If aWheres.Count > 0 Then
                strSql &= " WHERE " & Join(aWheres.ToArray, " AND ")
            End If

            ' defines connection that will be used. Connection is only open briefly to do this query.
            Using cnSql As New SqlConnection(Settings.RmsConnectionString)

                cnSql.Open()

                ' defines datalayer object
                Using cmSql As New SqlCommand(strSql, cnSql)

                    cmSql.CommandTimeout = 15

                    cmSql.Parameters.AddRange(aspParams)

                    ' fill the data table
                    Using daTarget As New SqlDataAdapter(cmSql)


                        dtTarget = New clsDtPOH_ReqWksh()
                        daTarget.Fill(dtTarget)

                    End Using  'Using daTarget

                End Using  'Using cmSql

                cnSql.Close()

            End Using  'Using cnSql

        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch exApp As Exception
            Throw New System.ApplicationException("clsDbPOH_ReqWksh.GetDataTable: Error retrieving data from table ""POH_ReqWksh"": " & exApp.Message, exApp)
        End Try

        Return dtTarget

    End Function  'GetDataTableLike

    ''' <summary>
    ''' Fill Data Table with all rows that meet parameters. Uses LIKE for string parameters.
    ''' </summary>
    ''' <param name="strOrderBy">Field List to Sort by.</param>
    ''' <param name="aspParams">Array of SqlParameters.</param>
    ''' <returns>Data Table.</returns>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams As SqlParameter()) As clsDtPOH_ReqWksh

        Dim dtTarget As clsDtPOH_ReqWksh

        Try

            Dim aWheres As New List(Of String)

            Dim strSql As String = _
               "SELECT [ID], [BatchID], [ItemID], [DocType], [PartnerID], [Quantity], [Detail], [UserID], [LastUpdated]" & _
               " FROM [POH_ReqWksh]"

            ' Build select based on parameters
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@"c) Then Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                ' String values use LIKE with caller-supplied wildcards; all others, including
                ' DBNull, use "=".
                If TypeOf spParam.Value Is String Then
                    aWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    aWheres.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next spParam
            If aWheres.Count > 0 Then
                strSql &= " WHERE " & Join(aWheres.ToArray, " AND ")
            End If

            ' Appended after the WHERE clause, as SQL requires.
            strSql &= " ORDER BY " & CheckOrderBy(strOrderBy)

            ' defines connection that will be used. Connection is only open briefly to do this query.
            Using cnSql As New SqlConnection(Settings.RmsConnectionString)

                cnSql.Open()

                ' defines datalayer object
                Using cmSql As New SqlCommand(strSql, cnSql)

                    cmSql.CommandTimeout = 15

                    cmSql.Parameters.AddRange(aspParams)

                    ' fill the data table
                    Using daTarget As New SqlDataAdapter(cmSql)


                        dtTarget = New clsDtPOH_ReqWksh()
                        daTarget.Fill(dtTarget)

                    End Using  'Using daTarget

                End Using  'Using cmSql

                cnSql.Close()

            End Using  'Using cnSql

        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch exApp As Exception
            Throw New System.ApplicationException("clsDbPOH_ReqWksh.GetDataTable: Error retrieving data from table ""POH_ReqWksh"": " & exApp.Message, exApp)
        End Try

        Return dtTarget

    End Function  'GetDataTableLikeSort

    ''' <summary>
    ''' Checks that a sort list holds only field names, separators and sort words.
    ''' </summary>
    ''' <param name="strOrderBy">Field List to Sort by.</param>
    ''' <returns>The field list unchanged.</returns>
    Private Shared Function CheckOrderBy(ByVal strOrderBy As String) As String

        ' The pattern admits only a comma-separated list of field names, each plain or bracketed,
        ' optionally dotted, and optionally followed by ASC or DESC. So "[BatchID], ItemID DESC"
        ' passes, while "ID-1", "ID DELETE" or anything with a quote, semicolon or parenthesis is
        ' rejected. Field names are not checked against the table; an unknown name fails at the
        ' server.
        Dim strName As String = "(?:\[[\w\s]+\]|\w+)(?:\.(?:\[[\w\s]+\]|\w+))*(?:\s+(?:ASC|DESC))?"
        If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, "^\s*(?:" & strName & "(?:\s*,\s*" & strName & ")*)?\s*$", RegexOptions.IgnoreCase) Then
            Throw New System.ApplicationException("Invalid sort field list: " & strOrderBy)
        End If

        ' An empty or Nothing list also passes, leaving "ORDER BY " with nothing after it. SQL
        ' Server rejects that, and the caller sees it wrapped as an ApplicationException.
        Return strOrderBy

    End Function  'CheckOrderBy

#End Region ' Select Table using Parameters 

#Region " Select Table using Value List "

#Region " Primary Key "

    ''' <summary>
    ''' Gets data table based on primary key values.
    ''' </summary>
    ''' <param name="intID">Value for [ID].</param>
    ''' <returns>Data Table.</returns>
    Friend Shared Function GetDataTable(ByVal intID As Int32) As clsDtPOH_ReqWksh

        Dim dtTarget As clsDtPOH_ReqWksh

        Try

            Dim strSql As String = _
               "SELECT [ID], [BatchID], [ItemID], [DocType], [PartnerID], [Quantity], [Detail], [UserID], [LastUpdated]" & _
               " FROM [POH_ReqWksh]" & _
               " WHERE [ID] = @ID"

            ' defines connection that will be used. Connection is only open briefly to do this query.
            Using cnSql As New SqlConnection(Settings.RmsConnectionString)

                cnSql.Open()

                ' defines datalayer object
                Using cmSql As New SqlCommand(strSql, cnSql)

                    cmSql.CommandTimeout = 15

                    cmSql.Parameters.AddWithValue("@ID", intID)

                    ' fill the data table
                    Using daTarget As New SqlDataAdapter(cmSql)


                        ' When no row has this ID the result is an empty table, unlike
                        ' GetDataRow(intID), which returns Nothing.
                        dtTarget = New clsDtPOH_ReqWksh()
                        daTarget.Fill(dtTarget)

                    End Using  'Using daTarget

                End Using  'Using cmSql

                cnSql.Close()

            End Using  'Using cnSql

        Catch exThread As Threading.ThreadAbortException
            Throw
        Catch exApp As Exception
            Throw New System.ApplicationException("clsDbPOH_ReqWksh.GetDataTable: Error retrieving data from table ""POH_ReqWksh"": " & exApp.Message, exApp)
        End Try

        Return dtTarget

    End Function  'GetDataTable

#End Region 'Select Rows using Value List Primary Key 


#End Region ' Select Table using Value List 

#End Region ' Select Table 

#End Region ' Select 

End Class  'clsDbPOH_ReqWksh
