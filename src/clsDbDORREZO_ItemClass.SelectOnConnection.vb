' Reads the DORREZO_ItemClass table into typed DataTable and DataSet objects over a SqlConnection
' that the caller owns. Every query selects the same fifteen columns. Each filters by an integer
' ID, by caller-supplied SqlParameters whose names also name the columns, or not at all. The Sort
' variants add an ORDER BY clause, which SafeOrderBy must first accept against
' strOrderByColumnPattern. Each query method builds its SQL text, creates and disposes its own
' SqlCommand and SqlDataAdapter, and lets Fill open the connection when needed; any failure other
' than ThreadAbortException reaches the caller as an ApplicationException wrapping the original
' error, and the methods share no mutable state, only the constant pattern.
Imports System
Imports System.Collections.Generic
Imports System.Data
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions
Imports System.Threading
Partial Friend NotInheritable Class clsDbDORREZO_ItemClass

    ''' <summary>
    ''' One ORDER BY term is an optional table qualifier, then one of the fifteen selected columns,
    ''' with each name optionally in brackets, then an optional ASC or DESC. SafeOrderBy repeats
    ''' this pattern with commas between, so sort keys are limited to the columns the queries
    ''' return.
    ''' </summary>
    Private Const strOrderByColumnPattern As String = "(\[?DORREZO_ItemClass\]?\.)?\[?(ID|ItemLookupCode|Description|Dimensions|Title1|Title2|Title3|ClassType|UseComponentPrice|AttribLookupCode|AttribDim|Attributes|Attribute1|Attribute2|Attribute3)\]?(\s+(ASC|DESC))?"

    Private Shared Function SafeOrderBy(ByVal strOrderBy As String) As String
        ' Whole-string match against a fixed column list is what lets the caller's text be
        ' concatenated after ORDER BY. "[DORREZO_ItemClass].[Description] DESC, ID" passes, and so
        ' does "description asc" since case is ignored. Anything else, such as "ID; DELETE",
        ' fails.
        If strOrderBy Is Nothing OrElse Not Regex.IsMatch(strOrderBy, "^\s*" & strOrderByColumnPattern & "(\s*,\s*" & strOrderByColumnPattern & ")*\s*$", RegexOptions.IgnoreCase) Then
            ' Callers call SafeOrderBy inside their own Try, so this ArgumentException reaches
            ' their caller wrapped in an ApplicationException, and no command is created. A
            ' Nothing argument fails the Is Nothing test before Regex.IsMatch sees it. An empty or
            ' all-blank string fails because the pattern needs at least one column.
            Throw New System.ArgumentException("Invalid ORDER BY clause: " & strOrderBy)
        End If
        ' The text is returned exactly as given, not rebuilt, so its original casing, brackets and
        ' spacing reach the SQL.
        Return strOrderBy
    End Function

#Region "Build DataTable"
    ''' <summary>
    ''' Loads the rows whose ID equals intID into a new typed DataTable; when no row matches, the
    ''' table comes back empty rather than Nothing. The caller owns the connection and it is not
    ''' disposed here. Fill opens a closed connection and closes it again, and leaves an already
    ''' open connection open.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Integer) As clsDtDORREZO_ItemClass
        Try
            Dim strSql As String = "SELECT [ID], [ItemLookupCode], [Description], [Dimensions], [Title1], [Title2], [Title3], [ClassType], [UseComponentPrice], [AttribLookupCode], [AttribDim], [Attributes], [Attribute1], [Attribute2], [Attribute3] FROM [DORREZO_ItemClass] WHERE [ID] = @ID"
            Using scCommand As New SqlCommand(strSql, scConnection)
                ' Every query in this file uses a 15-second timeout. A slower query raises a
                ' SqlException, which the catch below wraps.
                scCommand.CommandTimeout = 15
                ' AddWithValue infers the SQL int type from the Integer argument, matching the @ID
                ' placeholder in strSql.
                scCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Dim dtDataTable As New clsDtDORREZO_ItemClass
                    sdaAdapter.Fill(dtDataTable)
                    ' Returning inside both Using blocks still disposes the adapter and the
                    ' command first. The DataTable itself is not disposed and passes to the
                    ' caller.
                    Return dtDataTable
                End Using
            End Using
        Catch ex As ThreadAbortException
            ' This clause comes first so that a thread abort is rethrown as is instead of being
            ' wrapped by the general handler below. VB takes the first Catch that matches, so
            ' these two clauses must stay in this order.
            Throw
        Catch ex As System.Exception
            ' Any other failure, from an unreachable server to a bad column in strSql, is wrapped
            ' with the method name and table prepended to its message. The original exception is
            ' kept as InnerException, so its stack trace survives.
            Throw New System.ApplicationException("clsDbDORREZO_ItemClass.GetDataTable: Error retrieving data from table ""DORREZO_ItemClass"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Runs the same lookup by ID as GetDataTable and appends a validated ORDER BY. Since ID is the
    ''' only filter, the sort matters only when several rows share that ID. An invalid strOrderBy
    ''' such as "Price DESC" fails in SafeOrderBy while strSql is being built, before any database
    ''' call.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Integer) As clsDtDORREZO_ItemClass
        Try
            Dim strSql As String = "SELECT [ID], [ItemLookupCode], [Description], [Dimensions], [Title1], [Title2], [Title3], [ClassType], [UseComponentPrice], [AttribLookupCode], [AttribDim], [Attributes], [Attribute1], [Attribute2], [Attribute3] FROM [DORREZO_ItemClass] WHERE [ID] = @ID ORDER BY " & SafeOrderBy(strOrderBy)
            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Dim dtDataTable As New clsDtDORREZO_ItemClass
                    sdaAdapter.Fill(dtDataTable)
                    Return dtDataTable
                End Using
            End Using
        Catch ex As ThreadAbortException
            Throw
        Catch ex As System.Exception
            Throw New System.ApplicationException("clsDbDORREZO_ItemClass.GetDataTable: Error retrieving data from table ""DORREZO_ItemClass"": " & ex.Message, ex)
        End Try
    End Function

#End Region

#Region "Build Dataset"

    ''' <summary>
    ''' Returns every row of DORREZO_ItemClass, unfiltered and unsorted.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection) As clsDsDORREZO_ItemClass
        Try
            Dim strSql As String = "SELECT [ID], [ItemLookupCode], [Description], [Dimensions], [Title1], [Title2], [Title3], [ClassType], [UseComponentPrice], [AttribLookupCode], [AttribDim], [Attributes], [Attribute1], [Attribute2], [Attribute3] FROM [DORREZO_ItemClass]"
            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Dim dsDataSet As New clsDsDORREZO_ItemClass
                    ' Fill loads into the dataset table named "DORREZO_ItemClass" and creates it
                    ' if the typed dataset has no table by that name, so callers read the results
                    ' from that table.
                    sdaAdapter.Fill(dsDataSet, "DORREZO_ItemClass")
                    Return dsDataSet
                End Using
            End Using
        Catch ex As ThreadAbortException
            Throw
        Catch ex As System.Exception
            Throw New System.ApplicationException("clsDbDORREZO_ItemClass.GetDataSet: Error retrieving data from table ""DORREZO_ItemClass"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Reads the whole table, sorted by the validated column list. For example, strOrderBy "Title1,
    ''' ID DESC" yields a query ending in ORDER BY Title1, ID DESC, with no WHERE clause.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection) As clsDsDORREZO_ItemClass
        Try
            Dim strSql As String = "SELECT [ID], [ItemLookupCode], [Description], [Dimensions], [Title1], [Title2], [Title3], [ClassType], [UseComponentPrice], [AttribLookupCode], [AttribDim], [Attributes], [Attribute1], [Attribute2], [Attribute3] FROM [DORREZO_ItemClass] ORDER BY " & SafeOrderBy(strOrderBy)
            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Dim dsDataSet As New clsDsDORREZO_ItemClass
                    sdaAdapter.Fill(dsDataSet, "DORREZO_ItemClass")
                    Return dsDataSet
                End Using
            End Using
        Catch ex As ThreadAbortException
            Throw
        Catch ex As System.Exception
            Throw New System.ApplicationException("clsDbDORREZO_ItemClass.GetDataSet: Error retrieving data from table ""DORREZO_ItemClass"": " & ex.Message, ex)
        End Try
    End Function

    Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsDORREZO_ItemClass
        Try
            Dim lstWhereStrings As New List(Of String)
            Dim spParam As SqlParameter
            Dim strSql As String = "SELECT [ID], [ItemLookupCode], [Description], [Dimensions], [Title1], [Title2], [Title3], [ClassType], [UseComponentPrice], [AttribLookupCode], [AttribDim], [Attributes], [Attribute1], [Attribute2], [Attribute3] FROM [DORREZO_ItemClass]"
            For Each spParam In aspParams
                ' The name has to start with '@' because it is used twice: once as the SQL
                ' placeholder and once, stripped, as the column name. A name without it stops the
                ' whole call before any query runs.
                If Not (spParam.ParameterName.StartsWith("@")) Then
                    Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' Trim removes '@' from both ends, so "@Description" becomes the bracketed column
                ' [Description]. Each parameter name must therefore spell a real column of the
                ' table, or the server rejects the query when Fill runs.
                lstWhereStrings.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If (lstWhereStrings.Count > 0) Then
                ' Join puts " AND " only between conditions, so a single parameter produces a
                ' single condition with no trailing connector.
                strSql += " WHERE " & Join(lstWhereStrings.ToArray, " AND ")
            End If
            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                ' The caller's own SqlParameter objects are attached, so their values, types and
                ' sizes are sent as given. Each name matches a placeholder written into strSql
                ' above.
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Dim dsDataSet As New clsDsDORREZO_ItemClass
                    sdaAdapter.Fill(dsDataSet, "DORREZO_ItemClass")
                    Return dsDataSet
                End Using
            End Using
        Catch ex As ThreadAbortException
            Throw
        Catch ex As System.Exception
            Throw New System.ApplicationException("clsDbDORREZO_ItemClass.GetDataSet: Error retrieving data from table ""DORREZO_ItemClass"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Combines the equality filter of the ParamArray GetDataSet with a validated sort. ORDER BY is
    ''' appended after the WHERE clause, or straight after FROM when no parameters are passed.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsDORREZO_ItemClass
        Try
            Dim lstWhereStrings As New List(Of String)
            Dim spParam As SqlParameter
            Dim strSql As String = "SELECT [ID], [ItemLookupCode], [Description], [Dimensions], [Title1], [Title2], [Title3], [ClassType], [UseComponentPrice], [AttribLookupCode], [AttribDim], [Attributes], [Attribute1], [Attribute2], [Attribute3] FROM [DORREZO_ItemClass]"
            For Each spParam In aspParams
                If Not (spParam.ParameterName.StartsWith("@")) Then
                    Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                lstWhereStrings.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If (lstWhereStrings.Count > 0) Then
                strSql += " WHERE " & Join(lstWhereStrings.ToArray, " AND ")
            End If
            ' Validation happens after the WHERE text is built but before the command exists. A
            ' bad sort therefore never reaches the server, even when the parameters are valid.
            strSql += " ORDER BY " & SafeOrderBy(strOrderBy)
            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Dim dsDataSet As New clsDsDORREZO_ItemClass
                    sdaAdapter.Fill(dsDataSet, "DORREZO_ItemClass")
                    Return dsDataSet
                End Using
            End Using
        Catch ex As ThreadAbortException
            Throw
        Catch ex As System.Exception
            Throw New System.ApplicationException("clsDbDORREZO_ItemClass.GetDataSet: Error retrieving data from table ""DORREZO_ItemClass"": " & ex.Message, ex)
        End Try
    End Function

    Friend Shared Function GetDataSetLike(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsDORREZO_ItemClass
        Try
            Dim lstWhereStrings As New List(Of String)
            Dim spParam As SqlParameter
            Dim strSql As String = "SELECT [ID], [ItemLookupCode], [Description], [Dimensions], [Title1], [Title2], [Title3], [ClassType], [UseComponentPrice], [AttribLookupCode], [AttribDim], [Attributes], [Attribute1], [Attribute2], [Attribute3] FROM [DORREZO_ItemClass]"
            For Each spParam In aspParams
                If Not (spParam.ParameterName.StartsWith("@")) Then
                    Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                ' The test looks at the runtime type of Value, not the parameter's DbType. A
                ' number passed as text therefore gets LIKE, and an Integer gets =. A DBNull or
                ' Nothing value is not a String, so it falls to the equality branch.
                If (TypeOf spParam.Value Is String) Then
                    lstWhereStrings.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstWhereStrings.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If (lstWhereStrings.Count > 0) Then
                strSql += " WHERE " & Join(lstWhereStrings.ToArray, " AND ")
            End If
            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Dim dsDataSet As New clsDsDORREZO_ItemClass
                    sdaAdapter.Fill(dsDataSet, "DORREZO_ItemClass")
                    Return dsDataSet
                End Using
            End Using
        Catch ex As ThreadAbortException
            Throw
        Catch ex As System.Exception
            Throw New System.ApplicationException("clsDbDORREZO_ItemClass.GetDataSet: Error retrieving data from table ""DORREZO_ItemClass"": " & ex.Message, ex)
        End Try
    End Function

    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsDORREZO_ItemClass
        Try
            Dim lstWhereStrings As New List(Of String)
            Dim spParam As SqlParameter
            Dim strSql As String = "SELECT [ID], [ItemLookupCode], [Description], [Dimensions], [Title1], [Title2], [Title3], [ClassType], [UseComponentPrice], [AttribLookupCode], [AttribDim], [Attributes], [Attribute1], [Attribute2], [Attribute3] FROM [DORREZO_ItemClass]"
            For Each spParam In aspParams
                If Not (spParam.ParameterName.StartsWith("@")) Then
                    Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                If (TypeOf spParam.Value Is String) Then
                    lstWhereStrings.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstWhereStrings.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If (lstWhereStrings.Count > 0) Then
                strSql += " WHERE " & Join(lstWhereStrings.ToArray, " AND ")
            End If
            strSql += " ORDER BY " & SafeOrderBy(strOrderBy)
            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Dim dsDataSet As New clsDsDORREZO_ItemClass
                    sdaAdapter.Fill(dsDataSet, "DORREZO_ItemClass")
                    Return dsDataSet
                End Using
            End Using
        Catch ex As ThreadAbortException
            Throw
        Catch ex As System.Exception
            Throw New System.ApplicationException("clsDbDORREZO_ItemClass.GetDataSet: Error retrieving data from table ""DORREZO_ItemClass"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Builds the same query and the same dataset shape as GetRecord with an ID. The result holds
    ''' zero rows when no record has that ID.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Integer) As clsDsDORREZO_ItemClass
        Try
            Dim strSql As String = "SELECT [ID], [ItemLookupCode], [Description], [Dimensions], [Title1], [Title2], [Title3], [ClassType], [UseComponentPrice], [AttribLookupCode], [AttribDim], [Attributes], [Attribute1], [Attribute2], [Attribute3] FROM [DORREZO_ItemClass] WHERE [ID] = @ID"
            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Dim dsDataSet As New clsDsDORREZO_ItemClass
                    sdaAdapter.Fill(dsDataSet, "DORREZO_ItemClass")
                    Return dsDataSet
                End Using
            End Using
        Catch ex As ThreadAbortException
            Throw
        Catch ex As System.Exception
            Throw New System.ApplicationException("clsDbDORREZO_ItemClass.GetDataSet: Error retrieving data from table ""DORREZO_ItemClass"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Applies the ID filter plus a validated sort, and returns a typed dataset rather than the
    ''' DataTable that GetDataTableSort returns.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Integer) As clsDsDORREZO_ItemClass
        Try
            Dim strSql As String = "SELECT [ID], [ItemLookupCode], [Description], [Dimensions], [Title1], [Title2], [Title3], [ClassType], [UseComponentPrice], [AttribLookupCode], [AttribDim], [Attributes], [Attribute1], [Attribute2], [Attribute3] FROM [DORREZO_ItemClass] WHERE [ID] = @ID ORDER BY " & SafeOrderBy(strOrderBy)
            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Dim dsDataSet As New clsDsDORREZO_ItemClass
                    sdaAdapter.Fill(dsDataSet, "DORREZO_ItemClass")
                    Return dsDataSet
                End Using
            End Using
        Catch ex As ThreadAbortException
            Throw
        Catch ex As System.Exception
            Throw New System.ApplicationException("clsDbDORREZO_ItemClass.GetDataSet: Error retrieving data from table ""DORREZO_ItemClass"": " & ex.Message, ex)
        End Try
    End Function

#End Region

#Region "Build record"

    ''' <summary>
    ''' Returns a dataset, not a single row. Its DORREZO_ItemClass table holds every row Fill reads
    ''' for this ID, and none when the ID is absent, so callers should check the row count before
    ''' reading a record.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal scConnection As SqlClient.SqlConnection, ByVal intID As Integer) As clsDsDORREZO_ItemClass
        Try
            Dim strSql As String = "SELECT [ID], [ItemLookupCode], [Description], [Dimensions], [Title1], [Title2], [Title3], [ClassType], [UseComponentPrice], [AttribLookupCode], [AttribDim], [Attributes], [Attribute1], [Attribute2], [Attribute3] FROM [DORREZO_ItemClass] WHERE [ID] = @ID"
            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Dim dsDataSet As New clsDsDORREZO_ItemClass
                    sdaAdapter.Fill(dsDataSet, "DORREZO_ItemClass")
                    Return dsDataSet
                End Using
            End Using
        Catch ex As ThreadAbortException
            Throw
        Catch ex As System.Exception
            Throw New System.ApplicationException("clsDbDORREZO_ItemClass.GetRecord: Error retrieving data from table ""DORREZO_ItemClass"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Runs an equality lookup by named parameters whose SQL is identical to the ParamArray
    ''' GetDataSet; only the method name in the wrapped error message differs. Passing no parameters
    ''' returns the whole table.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsDORREZO_ItemClass
        Try
            Dim lstWhereStrings As New List(Of String)
            Dim spParam As SqlParameter
            Dim strSql As String = "SELECT [ID], [ItemLookupCode], [Description], [Dimensions], [Title1], [Title2], [Title3], [ClassType], [UseComponentPrice], [AttribLookupCode], [AttribDim], [Attributes], [Attribute1], [Attribute2], [Attribute3] FROM [DORREZO_ItemClass]"
            For Each spParam In aspParams
                If Not (spParam.ParameterName.StartsWith("@")) Then
                    Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                lstWhereStrings.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If (lstWhereStrings.Count > 0) Then
                strSql += " WHERE " & Join(lstWhereStrings.ToArray, " AND ")
            End If
            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Dim dsDataSet As New clsDsDORREZO_ItemClass
                    sdaAdapter.Fill(dsDataSet, "DORREZO_ItemClass")
                    Return dsDataSet
                End Using
            End Using
        Catch ex As ThreadAbortException
            Throw
        Catch ex As System.Exception
            Throw New System.ApplicationException("clsDbDORREZO_ItemClass.GetRecord: Error retrieving data from table ""DORREZO_ItemClass"": " & ex.Message, ex)
        End Try
    End Function

    Friend Shared Function GetRecordLike(ByVal scConnection As SqlClient.SqlConnection, ByVal ParamArray aspParams() As SqlClient.SqlParameter) As clsDsDORREZO_ItemClass
        Try
            Dim lstWhereStrings As New List(Of String)
            Dim spParam As SqlParameter
            Dim strSql As String = "SELECT [ID], [ItemLookupCode], [Description], [Dimensions], [Title1], [Title2], [Title3], [ClassType], [UseComponentPrice], [AttribLookupCode], [AttribDim], [Attributes], [Attribute1], [Attribute2], [Attribute3] FROM [DORREZO_ItemClass]"
            For Each spParam In aspParams
                If Not (spParam.ParameterName.StartsWith("@")) Then
                    Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                If (TypeOf spParam.Value Is String) Then
                    lstWhereStrings.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstWhereStrings.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If (lstWhereStrings.Count > 0) Then
                strSql += " WHERE " & Join(lstWhereStrings.ToArray, " AND ")
            End If
            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Dim dsDataSet As New clsDsDORREZO_ItemClass
                    sdaAdapter.Fill(dsDataSet, "DORREZO_ItemClass")
                    Return dsDataSet
                End Using
            End Using
        Catch ex As ThreadAbortException
            Throw
        Catch ex As System.Exception
            Throw New System.ApplicationException("clsDbDORREZO_ItemClass.GetRecord: Error retrieving data from table ""DORREZO_ItemClass"": " & ex.Message, ex)
        End Try
    End Function

#End Region

End Class
