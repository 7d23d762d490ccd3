' Reads rows of the POH_ReqWksh table, either into the typed dataset clsDsPOH_ReqWksh or as a
' single typed row. Each shared method builds a SELECT over the same nine columns, runs it through
' a SqlDataAdapter on the caller's connection and returns the result. Filters come either from an
' integer ID or from caller-supplied SqlParameters: each name, minus its leading '@', becomes a
' column name, and the conditions are joined with AND. The Like variants match string-valued
' parameters with LIKE, and every Sort variant passes its ORDER BY text through CheckOrderBy
' before the query runs. Every failure except a thread abort is rethrown as an
' ApplicationException whose message starts with the class and a method name, with the original
' exception kept as the inner exception.
Partial Friend NotInheritable Class clsDbPOH_ReqWksh

#Region "GetDataSet Methods"

    ''' <summary>
    ''' Returns every row of the table, with no filter and no ordering.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection) As clsDsPOH_ReqWksh

        Dim strSql As String

        Try
            strSql = "SELECT [ID], [BatchID], [ItemID], [DocType], [PartnerID], [Quantity], [Detail], [UserID], [LastUpdated] FROM [POH_ReqWksh]"
            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                ' Fifteen seconds, half the SqlCommand default of 30, limits how long the query
                ' may run. After that, Fill throws a timeout, which the catch below wraps.
                scCommand.CommandTimeout = 15
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    GetDataSet = New clsDsPOH_ReqWksh
                    ' Fill opens the connection if it is closed and closes it again afterwards,
                    ' but leaves an already open connection open. The rows go into the dataset's
                    ' table named POH_ReqWksh, and Fill creates that table if the dataset lacks
                    ' it.
                    sdaAdapter.Fill(GetDataSet, "POH_ReqWksh")
                End Using 'sdaAdapter
            End Using 'scCommand
        Catch ex As Threading.ThreadAbortException
            ' A thread abort is passed on untouched rather than wrapped, so it keeps its own type
            ' for the runtime and for callers.
            Throw
        Catch ex As Exception
            ' Any other failure, including SQL errors and timeouts, becomes an
            ' ApplicationException. Its message carries the original text, and InnerException
            ' keeps the original exception with its stack trace.
            Throw New ApplicationException("clsDbPOH_ReqWksh.GetDataSet: Error retrieving data from table ""POH_ReqWksh"": " & ex.Message, ex)
        End Try

    End Function 'GetDataSet

    ''' <summary>
    ''' Same as the unfiltered GetDataSet but ordered. For example, "BatchID, Quantity DESC" makes
    ''' the query end in ORDER BY BatchID, Quantity DESC.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
     ByVal scConnection As SqlClient.SqlConnection) As clsDsPOH_ReqWksh

        Dim strSql As String

        Try
            ' strOrderBy is spliced into the SQL text rather than passed as a parameter, so it
            ' must pass CheckOrderBy before the command is built. A rejected value throws an
            ' ApplicationException, which the catch below wraps once more.
            CheckOrderBy(strOrderBy)
            strSql = "SELECT [ID], [BatchID], [ItemID], [DocType], [PartnerID], [Quantity], [Detail], [UserID], [LastUpdated] FROM [POH_ReqWksh] ORDER BY " & strOrderBy
            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    GetDataSetSort = New clsDsPOH_ReqWksh
                    sdaAdapter.Fill(GetDataSetSort, "POH_ReqWksh")
                End Using 'sdaAdapter
            End Using 'scCommand
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPOH_ReqWksh.GetDataSet: Error retrieving data from table ""POH_ReqWksh"": " & ex.Message, ex)
        End Try

    End Function 'GetDataSetSort

    Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, _
     ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsPOH_ReqWksh

        Try
            Dim lstParamList As New List(Of String)
            Dim strSql As String
            strSql = "SELECT [ID], [BatchID], [ItemID], [DocType], [PartnerID], [Quantity], [Detail], [UserID], [LastUpdated] FROM [POH_ReqWksh]"

            For Each spParameter As SqlClient.SqlParameter In aspParams
                ' The '@' is required because the name serves both as the SQL placeholder and,
                ' once stripped, as the column name. The exception thrown here is caught below and
                ' rewrapped, so callers see it behind the method's prefix.
                If Not spParameter.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParameter.ParameterName)
                End If  'Not spParameter.ParameterName.StartsWith("@")
                ' Trim removes '@' from both ends, so "@ItemID" becomes the column [ItemID]. The
                ' stripped name must be a column of the table, or the server rejects the query.
                lstParamList.Add("[" & spParameter.ParameterName.Trim("@"c) & "] = " & spParameter.ParameterName)
            Next 'spParameter

            ' Without this check an empty parameter list would leave a dangling WHERE and produce
            ' invalid SQL. Because the conditions are joined with AND, a row must match every
            ' parameter.
            If lstParamList.Count > 0 Then
                strSql &= " WHERE " & Join(lstParamList.ToArray, " AND ")
            End If  'lstParamList.Count > 0

            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                ' The same parameter objects supply the values for the placeholders built above. A
                ' SqlParameter already held by another command's collection makes AddRange throw,
                ' and the catch below wraps that error.
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    GetDataSet = New clsDsPOH_ReqWksh
                    sdaAdapter.Fill(GetDataSet, "POH_ReqWksh")
                End Using 'sdaAdapter
            End Using 'scCommand
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPOH_ReqWksh.GetDataSet: Error retrieving data from table ""POH_ReqWksh"": " & ex.Message, ex)
        End Try

    End Function 'GetDataSet

    ''' <summary>
    ''' Combines the equality filter with ordering: the WHERE clause is built first and ORDER BY is
    ''' appended after it, the order SQL requires.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
     ByVal scConnection As SqlClient.SqlConnection, _
     ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsPOH_ReqWksh

        Try
            Dim lstParamList As New List(Of String)
            Dim strSql As String
            strSql = "SELECT [ID], [BatchID], [ItemID], [DocType], [PartnerID], [Quantity], [Detail], [UserID], [LastUpdated] FROM [POH_ReqWksh]"

            For Each spParameter As SqlClient.SqlParameter In aspParams
                If Not spParameter.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParameter.ParameterName)
                End If  'Not spParameter.ParameterName.StartsWith("@")
                lstParamList.Add("[" & spParameter.ParameterName.Trim("@"c) & "] = " & spParameter.ParameterName)
            Next 'spParameter

            If lstParamList.Count > 0 Then
                strSql &= " WHERE " & Join(lstParamList.ToArray, " AND ")
            End If  'lstParamList.Count > 0
            ' The sort string is checked after the WHERE clause is built but before anything is
            ' sent, so a bad sort string fails the call without touching the database.
            CheckOrderBy(strOrderBy)
            strSql &= " ORDER BY " & strOrderBy

            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    GetDataSetSort = New clsDsPOH_ReqWksh
                    sdaAdapter.Fill(GetDataSetSort, "POH_ReqWksh")
                End Using 'sdaAdapter
            End Using 'scCommand
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPOH_ReqWksh.GetDataSet: Error retrieving data from table ""POH_ReqWksh"": " & ex.Message, ex)
        End Try

    End Function 'GetDataSetSort

    Friend Shared Function GetDataSetLike(ByVal scConnection As SqlClient.SqlConnection, _
     ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsPOH_ReqWksh

        Try
            Dim lstParamList As New List(Of String)
            Dim strSql As String
            strSql = "SELECT [ID], [BatchID], [ItemID], [DocType], [PartnerID], [Quantity], [Detail], [UserID], [LastUpdated] FROM [POH_ReqWksh]"

            For Each spParameter As SqlClient.SqlParameter In aspParams
                If Not spParameter.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParameter.ParameterName)
                End If  'Not spParameter.ParameterName.StartsWith("@")
                ' The choice rests on the runtime type of Value, not on DbType. An Integer value,
                ' Nothing or DBNull takes the equality branch below, even for a text column.
                If TypeOf (spParameter.Value) Is String Then
                    lstParamList.Add("[" & spParameter.ParameterName.Trim("@"c) & "] LIKE " & spParameter.ParameterName)
                Else
                    lstParamList.Add("[" & spParameter.ParameterName.Trim("@"c) & "] = " & spParameter.ParameterName)
                End If  'TypeOf(spParameter.Value) Is String
            Next 'spParameter

            If lstParamList.Count > 0 Then
                strSql &= " WHERE " & Join(lstParamList.ToArray, " AND ")
            End If  'lstParamList.Count > 0

            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    GetDataSetLike = New clsDsPOH_ReqWksh
                    sdaAdapter.Fill(GetDataSetLike, "POH_ReqWksh")
                End Using 'sdaAdapter
            End Using 'scCommand
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPOH_ReqWksh.GetDataSet: Error retrieving data from table ""POH_ReqWksh"": " & ex.Message, ex)
        End Try

    End Function 'GetDataSetLike

    ''' <summary>
    ''' Combines the LIKE filter of GetDataSetLike with the ORDER BY handling of the filtered
    ''' GetDataSetSort.
    ''' </summary>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, _
     ByVal scConnection As SqlClient.SqlConnection, _
     ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsPOH_ReqWksh

        Try
            Dim lstParamList As New List(Of String)
            Dim strSql As String
            strSql = "SELECT [ID], [BatchID], [ItemID], [DocType], [PartnerID], [Quantity], [Detail], [UserID], [LastUpdated] FROM [POH_ReqWksh]"

            For Each spParameter As SqlClient.SqlParameter In aspParams
                If Not spParameter.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParameter.ParameterName)
                End If  'Not spParameter.ParameterName.StartsWith("@")
                If TypeOf (spParameter.Value) Is String Then
                    lstParamList.Add("[" & spParameter.ParameterName.Trim("@"c) & "] LIKE " & spParameter.ParameterName)
                Else
                    lstParamList.Add("[" & spParameter.ParameterName.Trim("@"c) & "] = " & spParameter.ParameterName)
                End If  'TypeOf(spParameter.Value) Is String
            Next 'spParameter

            If lstParamList.Count > 0 Then
                strSql &= " WHERE " & Join(lstParamList.ToArray, " AND ")
            End If  'lstParamList.Count > 0
            CheckOrderBy(strOrderBy)
            strSql &= " ORDER BY " & strOrderBy

            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    GetDataSetLikeSort = New clsDsPOH_ReqWksh
                    sdaAdapter.Fill(GetDataSetLikeSort, "POH_ReqWksh")
                End Using 'sdaAdapter
            End Using 'scCommand
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPOH_ReqWksh.GetDataSet: Error retrieving data from table ""POH_ReqWksh"": " & ex.Message, ex)
        End Try

    End Function 'GetDataSetLikeSort

    Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, _
     ByVal intID As Integer) As clsDsPOH_ReqWksh

        Dim strSql As String

        Try
            strSql = "SELECT [ID], [BatchID], [ItemID], [DocType], [PartnerID], [Quantity], [Detail], [UserID], [LastUpdated] FROM [POH_ReqWksh] WHERE [ID] = @ID"
            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    GetDataSet = New clsDsPOH_ReqWksh
                    sdaAdapter.Fill(GetDataSet, "POH_ReqWksh")
                End Using 'sdaAdapter
            End Using 'scCommand
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPOH_ReqWksh.GetDataSet: Error retrieving data from table ""POH_ReqWksh"": " & ex.Message, ex)
        End Try

    End Function 'GetDataSet

    ''' <summary>
    ''' The ID-filtered query with ordering. CheckOrderBy runs first, so an invalid sort string
    ''' fails before any command exists.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
     ByVal scConnection As SqlClient.SqlConnection, _
     ByVal intID As Integer) As clsDsPOH_ReqWksh

        Dim strSql As String

        Try
            CheckOrderBy(strOrderBy)
            strSql = "SELECT [ID], [BatchID], [ItemID], [DocType], [PartnerID], [Quantity], [Detail], [UserID], [LastUpdated] FROM [POH_ReqWksh] WHERE [ID] = @ID ORDER BY " & strOrderBy
            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    GetDataSetSort = New clsDsPOH_ReqWksh
                    sdaAdapter.Fill(GetDataSetSort, "POH_ReqWksh")
                End Using 'sdaAdapter
            End Using 'scCommand
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPOH_ReqWksh.GetDataSet: Error retrieving data from table ""POH_ReqWksh"": " & ex.Message, ex)
        End Try

    End Function 'GetDataSetSort

#End Region 'GetDataSet Methods

#Region "GetRecord Methods"

    ''' <summary>
    ''' Runs the same ID query as the ID overload of GetDataSet and returns the whole dataset, so
    ''' callers read the record from its POH_ReqWksh table. An unknown ID gives no rows rather than
    ''' an exception.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal scConnection As SqlClient.SqlConnection, _
     ByVal intID As Integer) As clsDsPOH_ReqWksh

        Dim strSql As String

        Try
            strSql = "SELECT [ID], [BatchID], [ItemID], [DocType], [PartnerID], [Quantity], [Detail], [UserID], [LastUpdated] FROM [POH_ReqWksh] WHERE [ID] = @ID"
            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    GetRecord = New clsDsPOH_ReqWksh
                    sdaAdapter.Fill(GetRecord, "POH_ReqWksh")
                End Using 'sdaAdapter
            End Using 'scCommand
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPOH_ReqWksh.GetRecord: Error retrieving data from table ""POH_ReqWksh"": " & ex.Message, ex)
        End Try

    End Function 'GetRecord

    ''' <summary>
    ''' Equality-filter counterpart of GetDataSet for records. It builds its WHERE clause the same
    ''' way, but errors carry the GetRecord prefix.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal scConnection As SqlClient.SqlConnection, _
     ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsPOH_ReqWksh

        Try
            Dim lstParamList As New List(Of String)
            Dim strSql As String
            strSql = "SELECT [ID], [BatchID], [ItemID], [DocType], [PartnerID], [Quantity], [Detail], [UserID], [LastUpdated] FROM [POH_ReqWksh]"

            For Each spParameter As SqlClient.SqlParameter In aspParams
                If Not spParameter.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParameter.ParameterName)
                End If  'Not spParameter.ParameterName.StartsWith("@")
                lstParamList.Add("[" & spParameter.ParameterName.Trim("@"c) & "] = " & spParameter.ParameterName)
            Next 'spParameter

            If lstParamList.Count > 0 Then
                strSql &= " WHERE " & Join(lstParamList.ToArray, " AND ")
            End If  'lstParamList.Count > 0

            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    GetRecord = New clsDsPOH_ReqWksh
                    sdaAdapter.Fill(GetRecord, "POH_ReqWksh")
                End Using 'sdaAdapter
            End Using 'scCommand
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPOH_ReqWksh.GetRecord: Error retrieving data from table ""POH_ReqWksh"": " & ex.Message, ex)
        End Try

    End Function 'GetRecord

    ''' <summary>
    ''' LIKE-filter counterpart: String values are matched with LIKE and all other values with =, as
    ''' in GetDataSetLike.
    ''' </summary>
    Friend Shared Function GetRecordLike(ByVal scConnection As SqlClient.SqlConnection, _
     ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsPOH_ReqWksh

        Try
            Dim lstParamList As New List(Of String)
            Dim strSql As String
            strSql = "SELECT [ID], [BatchID], [ItemID], [DocType], [PartnerID], [Quantity], [Detail], [UserID], [LastUpdated] FROM [POH_ReqWksh]"

            For Each spParameter As SqlClient.SqlParameter In aspParams
                If Not spParameter.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParameter.ParameterName)
                End If  'Not spParameter.ParameterName.StartsWith("@")
                If TypeOf (spParameter.Value) Is String Then
                    lstParamList.Add("[" & spParameter.ParameterName.Trim("@"c) & "] LIKE " & spParameter.ParameterName)
                Else
                    lstParamList.Add("[" & spParameter.ParameterName.Trim("@"c) & "] = " & spParameter.ParameterName)
                End If  'TypeOf(spParameter.Value) Is String
            Next 'spParameter

            If lstParamList.Count > 0 Then
                strSql &= " WHERE " & Join(lstParamList.ToArray, " AND ")
            End If  'lstParamList.Count > 0

            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    GetRecordLike = New clsDsPOH_ReqWksh
                    sdaAdapter.Fill(GetRecordLike, "POH_ReqWksh")
                End Using 'sdaAdapter
            End Using 'scCommand
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPOH_ReqWksh.GetRecord: Error retrieving data from table ""POH_ReqWksh"": " & ex.Message, ex)
        End Try

    End Function 'GetRecordLike

#End Region 'GetRecord Methods

#Region "GetDataRow Methods"

    ''' <summary>
    ''' Returns only the first row the unfiltered query produces, or Nothing when the table is
    ''' empty. No ORDER BY is given, so the server decides which row comes first.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, _
     ByVal stTransaction As SqlClient.SqlTransaction) As clsDbPOH_ReqWksh.clsDrPOH_ReqWksh

        GetDataRow = Nothing
        Dim strSql As String

        Try
            strSql = "SELECT [ID], [BatchID], [ItemID], [DocType], [PartnerID], [Quantity], [Detail], [UserID], [LastUpdated] FROM [POH_ReqWksh]"
            ' The transaction is attached because SqlClient refuses to run a command on a
            ' connection with a pending local transaction unless the command carries that
            ' transaction. Nothing is accepted when no transaction is open.
            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Using dt As New clsDbPOH_ReqWksh.clsDtPOH_ReqWksh
                        sdaAdapter.Fill(dt)
                        If dt.Rows.Count > 0 Then
                            ' Rows(0) is typed as DataRow and is converted to the declared row
                            ' class on assignment. When no row came back, the function keeps the
                            ' Nothing set at the start.
                            GetDataRow = dt.Rows(0)
                        End If  'dt.Rows.Count > 0
                    End Using 'dt
                End Using 'sdaAdapter
            End Using 'scCommand
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPOH_ReqWksh.GetDataRow: Error retrieving data from table ""POH_ReqWksh"": " & ex.Message, ex)
        End Try

    End Function 'GetDataRow

    ''' <summary>
    ''' The same first-row lookup, filtered by equality on the supplied parameters and run inside
    ''' the caller's transaction. With no parameters it behaves like the overload above.
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlClient.SqlConnection, _
     ByVal stTransaction As SqlClient.SqlTransaction, _
     ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDbPOH_ReqWksh.clsDrPOH_ReqWksh

        GetDataRow = Nothing
        Try
            Dim lstParamList As New List(Of String)
            Dim strSql As String
            strSql = "SELECT [ID], [BatchID], [ItemID], [DocType], [PartnerID], [Quantity], [Detail], [UserID], [LastUpdated] FROM [POH_ReqWksh]"

            For Each spParameter As SqlClient.SqlParameter In aspParams
                If Not spParameter.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParameter.ParameterName)
                End If  'Not spParameter.ParameterName.StartsWith("@")
                lstParamList.Add("[" & spParameter.ParameterName.Trim("@"c) & "] = " & spParameter.ParameterName)
            Next 'spParameter

            If lstParamList.Count > 0 Then
                strSql &= " WHERE " & Join(lstParamList.ToArray, " AND ")
            End If  'lstParamList.Count > 0

            Using scCommand As New SqlClient.SqlCommand(strSql, scConnection, stTransaction)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Using dt As New clsDbPOH_ReqWksh.clsDtPOH_ReqWksh
                        sdaAdapter.Fill(dt)
                        ' When several rows match, only the first is returned.
                        If dt.Rows.Count > 0 Then
                            GetDataRow = dt.Rows(0)
                        End If  'dt.Rows.Count > 0
                    End Using 'dt
                End Using 'sdaAdapter
            End Using 'scCommand
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPOH_ReqWksh.GetDataRow: Error retrieving data from table ""POH_ReqWksh"": " & ex.Message, ex)
        End Try

    End Function 'GetDataRow

#End Region 'GetDataRow Methods

    'Accepts only a comma-separated list of the table's columns, each optionally followed by ASC or DESC
#If False Then
    ''' <summary>
    ''' Checks a sort string by splitting it on commas and then each part on whitespace. "[ItemID]
    ''' DESC, Quantity" gives the parts ("[ItemID]", "DESC") and ("Quantity"); both are valid, so
    ''' nothing is thrown.
    ''' </summary>
    Private Shared Sub CheckOrderBy(ByVal strOrderBy As String)

        Dim strColumns() As String = {"ID", "BatchID", "ItemID", "DocType", "PartnerID", "Quantity", "Detail", "UserID", "LastUpdated"}
        ' Nothing, an empty string or an all-whitespace string is invalid from the start, so the
        ' loop is skipped and the exception below is thrown.
        Dim blnValid As Boolean = Not String.IsNullOrWhiteSpace(strOrderBy)

        If blnValid Then
            ' A trailing or doubled comma, as in "ID,", yields an empty part. That part has no
            ' tokens, so it fails the first test below.
            For Each strPart As String In strOrderBy.Split(","c)
                ' Tabs and line breaks count as separators too, and RemoveEmptyEntries collapses
                ' runs of them, so "ID   DESC" still gives exactly two tokens.
                Dim strTokens() As String = strPart.Split(New Char() {" "c, ControlChars.Tab, ControlChars.Cr, ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
                ' Each part must be a column alone or a column plus one direction; "ID DESC ASC"
                ' has three tokens and is rejected.
                If strTokens.Length = 0 OrElse strTokens.Length > 2 Then
                    blnValid = False
                ElseIf Not strColumns.Contains(strTokens(0).Trim("["c, "]"c), StringComparer.OrdinalIgnoreCase) Then
                    blnValid = False
                ElseIf strTokens.Length = 2 AndAlso _
                 Not (String.Equals(strTokens(1), "ASC", StringComparison.OrdinalIgnoreCase) OrElse _
                 String.Equals(strTokens(1), "DESC", StringComparison.OrdinalIgnoreCase)) Then
                    blnValid = False
                End If
                ' The first bad part ends the scan, since one failure already decides the result.
                If Not blnValid Then Exit For
            Next 'strPart
        End If  'blnValid

        ' The rejected text is echoed in the message, and the calling methods in this class wrap
        ' this exception again in their own ApplicationException.
        If Not blnValid Then
            Throw New ApplicationException("Invalid sort order: " & strOrderBy)
        End If  'Not blnValid

    End Sub 'CheckOrderBy
#End If

End Class 'clsDbPOH_ReqWksh
