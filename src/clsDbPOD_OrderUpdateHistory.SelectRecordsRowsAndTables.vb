Option Explicit On
Option Strict On

Imports System.Data.SqlClient
Imports System.Text

Partial Friend NotInheritable Class clsDbPOD_OrderUpdateHistory

#Region "Database retrieval "

    ''' <summary>
    ''' Returns a strongly typed dataset containing the records that match the specified SQL parameters.
    ''' </summary>
    ''' <returns>clsDsPOD_OrderUpdateHistory</returns>
    ''' <remarks></remarks>
    Friend Shared Function GetRecord(ByVal ParamArray aspParams() As SqlParameter) As clsDsPOD_OrderUpdateHistory
        Try

            Dim WhereConditions As New List(Of String)
            Dim SQLstmt As String = "SELECT [ID], [LastUpdated], [RMSID] FROM [POD_OrderUpdateHistory]"
            For Each sp As SqlParameter In aspParams
                'Check that the parameter's name has been set correctly.
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                ' The column name is the parameter name with the '@' trimmed, so every
                ' parameter must be named after a column of POD_OrderUpdateHistory. For
                ' example, "@RMSID" becomes "[RMSID] = @RMSID".
                WhereConditions.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            Next
            ' With no parameters there is no WHERE clause and every row in the table is
            ' returned. Two parameters give, for example, " WHERE [ID] = @ID AND [RMSID] =
            ' @RMSID".
            If WhereConditions.Count > 0 Then SQLstmt &= " WHERE " & Join(WhereConditions.ToArray, " AND ")

            ' This overload opens its own connection from Settings.RmsConnectionString and
            ' disposes it when the Using block ends. The other overloads use the caller's
            ' connection.
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand = New SqlCommand(SQLstmt, scConnection)
                    ' A query running longer than 15 seconds raises a SqlException, which is
                    ' wrapped below like any other failure.
                    scCommand.CommandTimeout = 15
                    ' Each parameter object joins this command's parameter collection. ADO.NET
                    ' refuses to add a parameter that already belongs to another collection,
                    ' so the same SqlParameter instance cannot be passed to a second call.
                    scCommand.Parameters.AddRange(aspParams)
                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        Dim DataSet As New clsDsPOD_OrderUpdateHistory
                        ' Rows land in the dataset table with this name. If the name differed
                        ' from the typed table's name, Fill would add a separate untyped table
                        ' instead of filling the typed one.
                        sdaAdapter.Fill(DataSet, "POD_OrderUpdateHistory")
                        Return DataSet
                    End Using
                End Using
                scConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            ' ThreadAbortException is passed up unwrapped so it is not turned into an
            ' ApplicationException. The runtime would raise it again at the end of the Catch
            ' in any case.
            Throw
        Catch ex As Exception
            ' Every other failure is wrapped with the table name, keeping the original as
            ' InnerException. This includes SQL errors, timeouts and the parameter name check
            ' above.
            Throw New ApplicationException("clsDbPOD_OrderUpdateHistory.GetRecord: Error retrieving data from table ""POD_OrderUpdateHistory"": " & ex.Message, ex)
        End Try
    End Function
    ''' <summary>
    ''' Returns a strongly typed dataset containing the records that are like the specified SQL parameters.
    ''' If a string value is parsed in one of the SQL parameters then the search is performed using the LIKE operator.
    ''' </summary>
    ''' <returns>clsDsPOD_OrderUpdateHistory</returns>
    ''' <remarks></remarks>
    Friend Shared Function GetRecordLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsPOD_OrderUpdateHistory
        Try

            Dim WhereConditions As New List(Of String)
            Dim SQLstmt As String = "SELECT [ID], [LastUpdated], [RMSID] FROM [POD_OrderUpdateHistory]"
            For Each sp As SqlParameter In aspParams
                'Check that the parameter's name has been set correctly.
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                ' String values are matched with LIKE, so the caller supplies any % or _
                ' wildcards. A string without wildcards still acts as an exact match. All
                ' other value types, such as numbers and dates, are compared with =.
                If TypeOf sp.Value Is String Then
                    WhereConditions.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                Else
                    ' A DBNull.Value parameter lands here. Under SQL Server's default
                    ' ANSI_NULLS setting, "= NULL" matches no rows.
                    WhereConditions.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next
            If WhereConditions.Count > 0 Then SQLstmt &= " WHERE " & Join(WhereConditions.ToArray, " AND ")

            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                Using scCommand = New SqlCommand(SQLstmt, scConnection)
                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.AddRange(aspParams)
                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        Dim DataSet As New clsDsPOD_OrderUpdateHistory
                        sdaAdapter.Fill(DataSet, "POD_OrderUpdateHistory")
                        Return DataSet
                    End Using
                End Using
                scConnection.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPOD_OrderUpdateHistory.GetRecord: Error retrieving data from table ""POD_OrderUpdateHistory"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns a strongly typed DataRow containing the records that match the specified SQL connection.
    ''' </summary>
    ''' <returns>clsDrPOD_OrderUpdateHistory</returns>
    ''' <remarks></remarks>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection) As clsDrPOD_OrderUpdateHistory
        ' The caller owns the connection. SqlDataAdapter.Fill opens a closed connection and
        ' closes it again afterwards, so it may be passed open or closed. An open connection
        ' is left open.
        Dim ReturnRow As clsDrPOD_OrderUpdateHistory = Nothing
        Try
            Dim SQLstmt As String = "SELECT [ID], [LastUpdated], [RMSID] FROM [POD_OrderUpdateHistory]"

            Using scCommand = New SqlCommand(SQLstmt, scConnection)
                scCommand.CommandTimeout = 15
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Using dtData As New clsDtPOD_OrderUpdateHistory
                        ' Only the first row is kept. The query has no ORDER BY, so when
                        ' several rows qualify SQL Server does not guarantee which one comes
                        ' first.
                        sdaAdapter.Fill(dtData)
                        'Check that a valid DataRow can be returned.
                        If dtData.Rows.Count > 0 Then ReturnRow = CType(dtData.Rows(0), clsDrPOD_OrderUpdateHistory)
                    End Using
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPOD_OrderUpdateHistory.GetDataRow: Error retrieving data from table ""POD_OrderUpdateHistory"": " & ex.Message, ex)
        End Try
        ' Nothing is returned when no row matches, so callers must test for it before reading
        ' columns.
        Return ReturnRow
    End Function

    ''' <summary>
    ''' Returns a strongly typed DataRow containing the records that match the specified SQL connection and SQL parameters.
    ''' </summary>
    ''' <returns>clsDrPOD_OrderUpdateHistory</returns>
    ''' <remarks></remarks>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDrPOD_OrderUpdateHistory
        ' Matches are exact for every parameter type. Use GetDataRowLike for pattern matching
        ' on strings.
        Dim ReturnRow As clsDrPOD_OrderUpdateHistory = Nothing
        Try

            Dim WhereConditions As New List(Of String)
            Dim SQLstmt As String = "SELECT [ID], [LastUpdated], [RMSID] FROM [POD_OrderUpdateHistory]"
            For Each sp As SqlParameter In aspParams
                'Check that the parameter's name has been set correctly.
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                WhereConditions.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            Next
            If WhereConditions.Count > 0 Then SQLstmt &= " WHERE " & Join(WhereConditions.ToArray, " AND ")

            Using scCommand = New SqlCommand(SQLstmt, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Using dtData As New clsDtPOD_OrderUpdateHistory
                        sdaAdapter.Fill(dtData)
                        'Check that a valid DataRow can be returned.
                        If dtData.Rows.Count > 0 Then ReturnRow = CType(dtData.Rows(0), clsDrPOD_OrderUpdateHistory)
                    End Using
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPOD_OrderUpdateHistory.GetDataRow: Error retrieving data from table ""POD_OrderUpdateHistory"": " & ex.Message, ex)
        End Try
        Return ReturnRow
    End Function
    ''' <summary>
    ''' Returns a strongly typed DataRow containing the records that are like the specified SQL connection and SQL parameters.
    ''' If a string value is parsed in one of the SQL parameters then the search is performed using the LIKE operator.
    ''' </summary>
    ''' <returns>clsDrPOD_OrderUpdateHistory</returns>
    ''' <remarks></remarks>
    Friend Shared Function GetDataRowLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDrPOD_OrderUpdateHistory
        ' Strings are matched with LIKE and other values with =, as in GetRecordLike. Only the
        ' first matching row is returned, and Nothing when there is none.
        Dim ReturnRow As clsDrPOD_OrderUpdateHistory = Nothing
        Try

            Dim WhereConditions As New List(Of String)
            Dim SQLstmt As String = "SELECT [ID], [LastUpdated], [RMSID] FROM [POD_OrderUpdateHistory]"
            For Each sp As SqlParameter In aspParams
                'Check that the parameter's name has been set correctly.
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                ' Wildcards in a string value are honoured here. A value meant literally must
                ' not contain % or _ unless they are escaped.
                If TypeOf sp.Value Is String Then
                    WhereConditions.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                Else
                    WhereConditions.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next
            If WhereConditions.Count > 0 Then SQLstmt &= " WHERE " & Join(WhereConditions.ToArray, " AND ")

            Using scCommand = New SqlCommand(SQLstmt, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Using dtData As New clsDtPOD_OrderUpdateHistory
                        sdaAdapter.Fill(dtData)
                        'Check that a valid DataRow can be returned.
                        If dtData.Rows.Count > 0 Then ReturnRow = CType(dtData.Rows(0), clsDrPOD_OrderUpdateHistory)
                    End Using
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPOD_OrderUpdateHistory.GetDataRow: Error retrieving data from table ""POD_OrderUpdateHistory"": " & ex.Message, ex)
        End Try
        Return ReturnRow
    End Function

    ''' <summary>
    ''' Returns a strongly typed DataTable containing the records that match the specified SQL connection.
    ''' </summary>
    ''' <returns>clsDtPOD_OrderUpdateHistory</returns>
    ''' <remarks></remarks>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection) As clsDtPOD_OrderUpdateHistory
        Try

            Dim SQLstmt As String = "SELECT [ID], [LastUpdated], [RMSID] FROM [POD_OrderUpdateHistory]"

            Using scCommand = New SqlCommand(SQLstmt, scConnection)
                scCommand.CommandTimeout = 15
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    ' The table is handed to the caller, who then owns it. Only the command
                    ' and adapter are disposed here.
                    Dim DataTable As New clsDtPOD_OrderUpdateHistory
                    sdaAdapter.Fill(DataTable)
                    Return DataTable
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPOD_OrderUpdateHistory.GetDataTable: Error retrieving data from table ""POD_OrderUpdateHistory"": " & ex.Message, ex)
        End Try
    End Function
    ''' <summary>
    ''' Returns a strongly typed DataTable containing the records from table POD_OrderUpdateHistory that match the specified SQL connection.
    ''' </summary>
    ''' <returns>clsDtPOD_OrderUpdateHistory</returns>
    ''' <remarks></remarks>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As clsDtPOD_OrderUpdateHistory
        Try

            'Only column names, brackets, commas, dots and spaces may be used in the sort order.
            If Not System.Text.RegularExpressions.Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then Throw New ApplicationException("Invalid sort order: " & strOrderBy)
            ' The pattern accepts an empty string, which leaves a bare ORDER BY that fails as
            ' a SQL syntax error. A Nothing value makes IsMatch throw. Both end up wrapped in
            ' the ApplicationException below. A value such as "[LastUpdated] DESC, [ID]"
            ' passes, while anything containing a quote, semicolon or hyphen is rejected.
            Dim SQLstmt As String = "SELECT [ID], [LastUpdated], [RMSID] FROM [POD_OrderUpdateHistory] ORDER BY " & strOrderBy

            Using scCommand = New SqlCommand(SQLstmt, scConnection)
                scCommand.CommandTimeout = 15
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Dim DataTable As New clsDtPOD_OrderUpdateHistory
                    sdaAdapter.Fill(DataTable)
                    Return DataTable
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPOD_OrderUpdateHistory.GetDataTable: Error retrieving data from table ""POD_OrderUpdateHistory"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns a strongly typed DataTable containing the records from the POD_OrderUpdateHistory table that match the specified SQL connection and SQL parameters.
    ''' </summary>
    ''' <returns>clsDtPOD_OrderUpdateHistory</returns>
    ''' <remarks></remarks>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtPOD_OrderUpdateHistory
        Try

            Dim WhereConditions As New List(Of String)
            Dim SQLstmt As String = "SELECT [ID], [LastUpdated], [RMSID] FROM [POD_OrderUpdateHistory]"
            ' Every parameter becomes an equality test joined with AND, so all of them must
            ' match for a row to be returned.
            For Each sp As SqlParameter In aspParams
                'Check that the parameter's name has been set correctly.
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                WhereConditions.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            Next
            If WhereConditions.Count > 0 Then SQLstmt &= " WHERE " & Join(WhereConditions.ToArray, " AND ")

            Using scCommand = New SqlCommand(SQLstmt, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Dim DataTable As New clsDtPOD_OrderUpdateHistory
                    sdaAdapter.Fill(DataTable)
                    Return DataTable
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPOD_OrderUpdateHistory.GetDataTable: Error retrieving data from table ""POD_OrderUpdateHistory"": " & ex.Message, ex)
        End Try
    End Function
    ''' <summary>
    ''' Returns a strongly typed DataTable containing the records from the POD_OrderUpdateHistory table that match the specified SQL connection and SQL parameters.
    ''' </summary>
    ''' <returns>clsDtPOD_OrderUpdateHistory</returns>
    ''' <remarks></remarks>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtPOD_OrderUpdateHistory
        Try

            Dim WhereConditions As New List(Of String)
            Dim SQLstmt As String = "SELECT [ID], [LastUpdated], [RMSID] FROM [POD_OrderUpdateHistory]"
            ' Parameters filter with = only. Pattern matching combined with sorting is handled
            ' by GetDataTableLikeSort.
            For Each sp As SqlParameter In aspParams
                'Check that the parameter's name has been set correctly.
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                WhereConditions.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
            Next
            If WhereConditions.Count > 0 Then SQLstmt &= " WHERE " & Join(WhereConditions.ToArray, " AND ")
            'Only column names, brackets, commas, dots and spaces may be used in the sort order.
            If Not System.Text.RegularExpressions.Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then Throw New ApplicationException("Invalid sort order: " & strOrderBy)
            ' The sort order is checked after the WHERE clause is built but before the command
            ' exists, so a rejected value throws without touching the database. An empty sort
            ' order fails here as a SQL syntax error, as in the overload without parameters.
            SQLstmt &= " ORDER BY " & strOrderBy

            Using scCommand = New SqlCommand(SQLstmt, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Dim DataTable As New clsDtPOD_OrderUpdateHistory
                    sdaAdapter.Fill(DataTable)
                    Return DataTable
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPOD_OrderUpdateHistory.GetDataTable: Error retrieving data from table ""POD_OrderUpdateHistory"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns a strongly typed DataTable containing the records from the POD_OrderUpdateHistory table that match the specified SQL connection and SQL parameters.
    ''' If a string value is parsed in one of the SQL parameters then the search is performed using the LIKE operator.
    ''' </summary>
    ''' <returns>clsDtPOD_OrderUpdateHistory</returns>
    ''' <remarks></remarks>
    Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtPOD_OrderUpdateHistory
        Try

            Dim WhereConditions As New List(Of String)
            Dim SQLstmt As String = "SELECT [ID], [LastUpdated], [RMSID] FROM [POD_OrderUpdateHistory]"
            For Each sp As SqlParameter In aspParams
                'Check that the parameter's name has been set correctly.
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                ' Strings use LIKE and every other type uses =. A table with no parameters
                ' returns all rows.
                If TypeOf sp.Value Is String Then
                    WhereConditions.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                Else
                    WhereConditions.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next
            If WhereConditions.Count > 0 Then SQLstmt &= " WHERE " & Join(WhereConditions.ToArray, " AND ")

            Using scCommand = New SqlCommand(SQLstmt, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Dim DataTable As New clsDtPOD_OrderUpdateHistory
                    sdaAdapter.Fill(DataTable)
                    Return DataTable
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPOD_OrderUpdateHistory.GetDataTable: Error retrieving data from table ""POD_OrderUpdateHistory"": " & ex.Message, ex)
        End Try
    End Function
    ''' <summary>
    ''' Returns a strongly typed DataTable containing the records from the POD_OrderUpdateHistory table that match the specified SQL connection and SQL parameters.
    ''' If a string value is parsed in one of the SQL parameters then the search is performed using the LIKE operator.
    ''' </summary>
    ''' <returns>clsDtPOD_OrderUpdateHistory</returns>
    ''' <remarks></remarks>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As clsDtPOD_OrderUpdateHistory
        Try

            Dim WhereConditions As New List(Of String)
            Dim SQLstmt As String = "SELECT [ID], [LastUpdated], [RMSID] FROM [POD_OrderUpdateHistory]"
            For Each sp As SqlParameter In aspParams
                'Check that the parameter's name has been set correctly.
                If Not sp.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
                ' Same LIKE rule as GetDataTableLike. Filtering happens first, and the sort
                ' order is only appended once the WHERE clause is complete.
                If TypeOf sp.Value Is String Then
                    WhereConditions.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                Else
                    WhereConditions.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                End If
            Next
            If WhereConditions.Count > 0 Then SQLstmt &= " WHERE " & Join(WhereConditions.ToArray, " AND ")
            'Only column names, brackets, commas, dots and spaces may be used in the sort order.
            If Not System.Text.RegularExpressions.Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then Throw New ApplicationException("Invalid sort order: " & strOrderBy)
            ' Same rule as GetDataTableSort: the sort order must pass the pattern check above,
            ' and an empty value produces a bare ORDER BY that the server rejects.
            SQLstmt &= " ORDER BY " & strOrderBy

            Using scCommand = New SqlCommand(SQLstmt, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Dim DataTable As New clsDtPOD_OrderUpdateHistory
                    sdaAdapter.Fill(DataTable)
                    Return DataTable
                End Using
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbPOD_OrderUpdateHistory.GetDataTable: Error retrieving data from table ""POD_OrderUpdateHistory"": " & ex.Message, ex)
        End Try
    End Function

#End Region

End Class
