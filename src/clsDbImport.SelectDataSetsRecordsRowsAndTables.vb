Option Strict On

Imports System.Data.SqlClient
Imports System.Text.RegularExpressions
Partial Friend NotInheritable Class clsDbImport

    ''' <summary>
    ''' Gets a typed dataset of Import based on Like comparison
    ''' </summary>
    ''' <param name="aspParams">Name-value pairs used in the where clause. All must start with @ sign.</param>
    ''' <remarks>clsDsImport.Import</remarks>
    Friend Shared Function GetDataSetLike(ByVal ParamArray aspParams As SqlParameter()) As clsDsImport
        ' Each parameter both names a column and supplies its value: "@Type" holding "INV%"
        ' becomes "[Type] LIKE @Type". With no parameters no WHERE clause is built, and every row
        ' of Import is returned.
        Try
            Dim astrWhereParts As New List(Of String)
            'Start with basic select statement
            Dim strSql As String = "SELECT [ID], [Date], [Type], [Filename], [DBTimeStamp] FROM [Import]"
            For Each spParam As SqlParameter In aspParams
                ' This check runs inside the Try, so a bad name reaches the caller wrapped in the
                ' ApplicationException thrown at the end, not as this message on its own.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                'Add column to the where/parameter array
                If TypeOf spParam.Value Is String Then
                    ' String values are compared with LIKE, so the caller supplies any wildcards.
                    ' Characters such as %, _ and [ in the value act as patterns, not literals.
                    ' Trim removes every leading and trailing '@', so the bracketed column name
                    ' carries none.
                    astrWhereParts.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    ' Any value that is not a String takes "=", DBNull.Value included. "= NULL"
                    ' matches no row under SQL Server's default ANSI_NULLS setting, so null
                    ' columns cannot be found this way.
                    astrWhereParts.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            'If there is a where clause, add it to the sql string
            If astrWhereParts.Count > 0 Then
                ' Conditions are joined with AND only. Because the parameter name doubles as the
                ' column name, one call can put only one condition on each column.
                strSql &= " WHERE " & Join(astrWhereParts.ToArray(), " AND ")
            End If
            'Create connection
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                'Create Command and add parameters
                Using scCommand As New SqlCommand(strSql, scConnection)
                    ' A query running longer than 15 seconds fails with a timeout, which surfaces
                    ' as the ApplicationException below.
                    scCommand.CommandTimeout = 15
                    ' AddRange attaches the caller's own SqlParameter objects to this command.
                    ' ADO.NET will not add a parameter already held by another collection, so pass
                    ' fresh parameter objects on each call rather than reusing them.
                    scCommand.Parameters.AddRange(aspParams)
                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        'Create datatable
                        Dim dsImport As New clsDsImport
                        ' The name "Import" sends the rows into the typed dataset's Import table.
                        ' A different name would make Fill create a separate untyped table.
                        sdaAdapter.Fill(dsImport, "Import")
                        Return dsImport
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            'Do not log this type of exception (which happens when a report is cancelled)
            Throw
        Catch ex As Exception
            ' Anything other than a thread abort reaches the caller as ApplicationException with
            ' the original kept as InnerException. Callers catch that type and read InnerException
            ' for the SQL error.
            Throw New ApplicationException("clsDbImport.GetDataSet: Error retrieving data from table ""Import"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Gets a typed dataset of Import based on Like comparison sorted by specified order
    ''' </summary>
    ''' <param name="aspParams">Name-value pairs used in the where clause. All must start with @ sign.</param>
    ''' <remarks>clsDsImport.Import</remarks>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams As SqlParameter()) As clsDsImport
        ' Builds the same WHERE clause as GetDataSetLike, then appends ORDER BY. strOrderBy must
        ' name at least one column: Nothing or an empty string passes CheckImportOrderBy and
        ' leaves a bare "ORDER BY", which SQL Server rejects.
        Try
            Dim astrWhereParts As New List(Of String)
            'Start with basic select statement
            Dim strSql As String = "SELECT [ID], [Date], [Type], [Filename], [DBTimeStamp] FROM [Import]"
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                'Add column to the where/parameter array
                If TypeOf spParam.Value Is String Then
                    astrWhereParts.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    astrWhereParts.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            'If there is a where clause, add it to the sql string
            If astrWhereParts.Count > 0 Then
                strSql &= " WHERE " & Join(astrWhereParts.ToArray(), " AND ")
            End If
            'Add in the order by statement
            strSql &= " ORDER BY " & CheckImportOrderBy(strOrderBy)
            'Create connection
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                'Create Command and add parameters
                Using scCommand As New SqlCommand(strSql, scConnection)
                    scCommand.CommandTimeout = 15
                    ' As in GetDataSetLike, these parameter objects stay attached to this command
                    ' and cannot be passed again to another call.
                    scCommand.Parameters.AddRange(aspParams)
                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        'Create datatable
                        Dim dsImport As New clsDsImport
                        sdaAdapter.Fill(dsImport, "Import")
                        Return dsImport
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            'Do not log this type of exception (which happens when a report is cancelled)
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbImport.GetDataSet: Error retrieving data from table ""Import"": " & ex.Message, ex)
        End Try
    End Function


    ''' <summary>
    ''' Gets a typed dataset of Import
    ''' </summary>
    ''' <param name="intID">ID of the record used in the where clause.</param>
    ''' <remarks>clsDsImport.Import</remarks>
    Friend Shared Function GetDataSet(ByVal intID As Integer) As clsDsImport
        ' An ID with no matching row gives an empty Import table, not an error.
        Try
            'Start with basic select statement
            Dim strSql As String = "SELECT [ID], [Date], [Type], [Filename], [DBTimeStamp] FROM [Import] " & _
                                   "WHERE [ID] = @ID"
            'Create connection
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                'Create Command and add parameters
                Using scCommand As New SqlCommand(strSql, scConnection)
                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.AddWithValue("@ID", intID)
                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        'Create datatable
                        Dim dsImport As New clsDsImport
                        sdaAdapter.Fill(dsImport, "Import")
                        Return dsImport
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            'Do not log this type of exception (which happens when a report is cancelled)
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbImport.GetDataSet: Error retrieving data from table ""Import"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Gets a typed dataset of Import
    ''' </summary>
    ''' <param name="intID">ID of the record used in the where clause.</param>
    ''' <remarks>clsDsImport.Import</remarks>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal intID As Integer) As clsDsImport
        ' The order by follows the ID filter, and the same strOrderBy rule as GetDataSetLikeSort
        ' applies. A rejected clause is thrown inside this Try and arrives wrapped.
        Try
            'Start with basic select statement
            Dim strSql As String = "SELECT [ID], [Date], [Type], [Filename], [DBTimeStamp] FROM [Import] " & _
                                   "WHERE [ID] = @ID ORDER BY " & CheckImportOrderBy(strOrderBy)
            'Create connection
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                'Create Command and add parameters
                Using scCommand As New SqlCommand(strSql, scConnection)
                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.AddWithValue("@ID", intID)
                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        'Create datatable
                        Dim dsImport As New clsDsImport
                        sdaAdapter.Fill(dsImport, "Import")
                        Return dsImport
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            'Do not log this type of exception (which happens when a report is cancelled)
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbImport.GetDataSet: Error retrieving data from table ""Import"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Gets a typed dataset of Import
    ''' </summary>
    ''' <param name="intID">ID of the record used in the where clause.</param>
    ''' <remarks>clsDsImport.Import</remarks>
    Friend Shared Function GetRecord(ByVal intID As Integer) As clsDsImport
        ' An ID with no matching row gives an empty Import table, not an error.
        Try
            'Start with basic select statement
            Dim strSql As String = "SELECT [ID], [Date], [Type], [Filename], [DBTimeStamp] FROM [Import] " & _
                                   "WHERE [ID] = @ID"
            'Create connection
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                'Create Command and add parameters
                Using scCommand As New SqlCommand(strSql, scConnection)
                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.AddWithValue("@ID", intID)
                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        'Create datatable
                        Dim dsImport As New clsDsImport
                        sdaAdapter.Fill(dsImport, "Import")
                        Return dsImport
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            'Do not log this type of exception (which happens when a report is cancelled)
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbImport.GetRecord: Error retrieving data from table ""Import"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Gets a typed dataset of Import
    ''' </summary>
    ''' <param name="aspParams">Name-value pairs used in the where clause. All must start with @ sign.</param>
    ''' <remarks>clsDsImport.Import</remarks>
    Friend Shared Function GetRecord(ByVal ParamArray aspParams As SqlParameter()) As clsDsImport
        ' Unlike the Like methods, strings are matched with "=" here, so %, _ and [ in a value are
        ' taken literally. No parameters returns every row.
        Try
            Dim astrWhereParts As New List(Of String)
            'Start with basic select statement
            Dim strSql As String = "SELECT [ID], [Date], [Type], [Filename], [DBTimeStamp] FROM [Import]"
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                'Add column to the where/parameter array
                astrWhereParts.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            'If there is a where clause, add it to the sql string
            If astrWhereParts.Count > 0 Then
                strSql &= " WHERE " & Join(astrWhereParts.ToArray(), " AND ")
            End If
            'Create connection
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                'Create Command and add parameters
                Using scCommand As New SqlCommand(strSql, scConnection)
                    scCommand.CommandTimeout = 15
                    ' The parameter objects stay attached to this command, so the caller needs new
                    ' ones for any later call.
                    scCommand.Parameters.AddRange(aspParams)
                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        'Create datatable
                        Dim dsImport As New clsDsImport
                        sdaAdapter.Fill(dsImport, "Import")
                        Return dsImport
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            'Do not log this type of exception (which happens when a report is cancelled)
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbImport.GetRecord: Error retrieving data from table ""Import"": " & ex.Message, ex)
        End Try
    End Function


    ''' <summary>
    ''' Gets a typed dataset of Import based on Like comparison
    ''' </summary>
    ''' <param name="aspParams">Name-value pairs used in the where clause. All must start with @ sign.</param>
    ''' <remarks>clsDsImport.Import</remarks>
    Friend Shared Function GetRecordLike(ByVal ParamArray aspParams As SqlParameter()) As clsDsImport
        ' Same matching as GetDataSetLike: strings use LIKE, everything else "=". No parameters
        ' returns every row.
        Try
            Dim astrWhereParts As New List(Of String)
            'Start with basic select statement
            Dim strSql As String = "SELECT [ID], [Date], [Type], [Filename], [DBTimeStamp] FROM [Import]"
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                'Add column to the where/parameter array
                If TypeOf spParam.Value Is String Then
                    astrWhereParts.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    astrWhereParts.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            'If there is a where clause, add it to the sql string
            If astrWhereParts.Count > 0 Then
                strSql &= " WHERE " & Join(astrWhereParts.ToArray(), " AND ")
            End If
            'Create connection
            Using scConnection As New SqlConnection(Settings.RmsConnectionString)
                scConnection.Open()
                'Create Command and add parameters
                Using scCommand As New SqlCommand(strSql, scConnection)
                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.AddRange(aspParams)
                    Using sdaAdapter As New SqlDataAdapter(scCommand)
                        'Create datatable
                        Dim dsImport As New clsDsImport
                        sdaAdapter.Fill(dsImport, "Import")
                        Return dsImport
                    End Using
                End Using
                scConnection.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            'Do not log this type of exception (which happens when a report is cancelled)
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbImport.GetRecord: Error retrieving data from table ""Import"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Gets a typed datarow of Import
    ''' </summary>
    ''' <param name="scConnection">SQL Server connection</param>
    ''' <remarks>clsDbImport.clsDtImport.clsDrImport</remarks>
    Friend Overloads Shared Function GetDataRow( _
    ByVal scConnection As SqlConnection) As clsDbImport.clsDrImport
        ' The caller owns the connection, and it is never disposed here. SqlDataAdapter.Fill opens
        ' a closed connection and closes it again afterwards, and leaves an already open one open.
        Dim drLookup As clsDbImport.clsDrImport = Nothing
        Try
            'Start with basic select statement
            Dim strSql As String = "SELECT [ID], [Date], [Type], [Filename], [DBTimeStamp] FROM [Import]"
            'Create Command and add parameters
            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    'Create datatable
                    Using dtImport As New clsDbImport.clsDtImport()
                        sdaAdapter.Fill(dtImport)
                        If dtImport.Rows.Count > 0 Then
                            ' Only the first row is kept. The query has no ORDER BY, so which row
                            ' comes first is decided by the server. Nothing is returned when the
                            ' table is empty.
                            drLookup = DirectCast(dtImport.Rows(0), clsDbImport.clsDrImport)
                        End If
                    End Using
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            'Do not log this type of exception (which happens when a report is cancelled)
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbImport.GetDataRow: Error retrieving data from table ""Import"": " & ex.Message, ex)
        End Try
        ' Callers must check for Nothing before reading the row.
        Return drLookup
    End Function

    ''' <summary>
    ''' Gets a typed datarow of Import
    ''' </summary>
    ''' <param name="scConnection">SQL Server connection</param>
    ''' <param name="aspParams">Name-value pairs used in the where clause. All must start with @ sign.</param>
    ''' <remarks>clsDbImport.clsDtImport.clsDrImport</remarks>
    Friend Overloads Shared Function GetDataRow( _
    ByVal scConnection As SqlConnection, _
    ByVal ParamArray aspParams As SqlParameter()) As clsDbImport.clsDrImport
        ' Strings are matched with "=" here, not LIKE. With no parameters this returns the first
        ' row of the whole table.
        Dim drLookup As clsDbImport.clsDrImport = Nothing
        Try
            Dim astrWhereParts As New List(Of String)
            'Start with basic select statement
            Dim strSql As String = "SELECT [ID], [Date], [Type], [Filename], [DBTimeStamp] FROM [Import]"
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                'Add column to the where/parameter array
                astrWhereParts.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            'If there is a where clause, add it to the sql string
            If astrWhereParts.Count > 0 Then
                strSql &= " WHERE " & Join(astrWhereParts.ToArray(), " AND ")
            End If
            'Create Command and add parameters
            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                ' The caller's parameter objects become attached to this command, so fresh ones
                ' are needed for any later call.
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    'Create datatable
                    Using dtImport As New clsDbImport.clsDtImport()
                        sdaAdapter.Fill(dtImport)
                        If dtImport.Rows.Count > 0 Then
                            ' When several rows match, the rest are dropped, with no ordering to
                            ' decide which row is kept.
                            drLookup = DirectCast(dtImport.Rows(0), clsDbImport.clsDrImport)
                        End If
                    End Using
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            'Do not log this type of exception (which happens when a report is cancelled)
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbImport.GetDataRow: Error retrieving data from table ""Import"": " & ex.Message, ex)
        End Try
        Return drLookup
    End Function

    ''' <summary>
    ''' Gets a typed datarow of Import based on Like comparison
    ''' </summary>
    ''' <param name="scConnection">SQL Server connection</param>
    ''' <param name="aspParams">Name-value pairs used in the where clause. All must start with @ sign.</param>
    ''' <remarks>clsDbImport.clsDtImport.clsDrImport</remarks>
    Friend Overloads Shared Function GetDataRowLike( _
    ByVal scConnection As SqlConnection, _
    ByVal ParamArray aspParams As SqlParameter()) As clsDbImport.clsDrImport
        ' Strings use LIKE, so a wide pattern still yields a single row. The connection is handled
        ' as in GetDataRow: Fill opens and closes it only if it arrives closed.
        Dim drLookup As clsDbImport.clsDrImport = Nothing
        Try
            Dim astrWhereParts As New List(Of String)
            'Start with basic select statement
            Dim strSql As String = "SELECT [ID], [Date], [Type], [Filename], [DBTimeStamp] FROM [Import]"
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If
                'Add column to the where/parameter array
                If TypeOf spParam.Value Is String Then
                    astrWhereParts.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    astrWhereParts.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            'If there is a where clause, add it to the sql string
            If astrWhereParts.Count > 0 Then
                strSql &= " WHERE " & Join(astrWhereParts.ToArray(), " AND ")
            End If
            'Create Command and add parameters
            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    'Create datatable
                    Using dtImport As New clsDbImport.clsDtImport()
                        sdaAdapter.Fill(dtImport)
                        If dtImport.Rows.Count > 0 Then
                            ' The first of possibly many matches, with no ORDER BY. Nothing when
                            ' no row matches.
                            drLookup = DirectCast(dtImport.Rows(0), clsDbImport.clsDrImport)
                        End If
                    End Using
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            'Do not log this type of exception (which happens when a report is cancelled)
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbImport.GetDataRow: Error retrieving data from table ""Import"": " & ex.Message, ex)
        End Try
        Return drLookup
    End Function


    ''' <summary>
    ''' Gets a typed datarow of Import
    ''' </summary>
    ''' <param name="scConnection">SQL Server connection</param>
    ''' <param name="intID">ID of the record used in the where clause.</param>
    ''' <remarks>clsDbImport.clsDtImport.clsDrImport</remarks>
    Friend Overloads Shared Function GetDataRow( _
    ByVal scConnection As SqlConnection, _
     ByVal intID As Integer) As clsDbImport.clsDrImport
        ' The connection is handled as in the other GetDataRow overloads and is not disposed here.
        Dim drLookup As clsDbImport.clsDrImport = Nothing
        Try
            'Start with basic select statement
            Dim strSql As String = "SELECT [ID], [Date], [Type], [Filename], [DBTimeStamp] FROM [Import] " & _
                                   "WHERE [ID] = @ID"
            'Create Command and add parameters
            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                scCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    'Create datatable
                    Using dtImport As New clsDbImport.clsDtImport()
                        sdaAdapter.Fill(dtImport)
                        If dtImport.Rows.Count > 0 Then
                            ' Nothing when no row has this ID.
                            drLookup = DirectCast(dtImport.Rows(0), clsDbImport.clsDrImport)
                        End If
                    End Using
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            'Do not log this type of exception (which happens when a report is cancelled)
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbImport.GetDataRow: Error retrieving data from table ""Import"": " & ex.Message, ex)
        End Try
        Return drLookup
    End Function

    ''' <summary>
    ''' Gets a typed datatable of Import
    ''' </summary>
    ''' <param name="scConnection">SQL Server connection</param>
    ''' <remarks>clsDbImport.clsDtImport</remarks>
    Friend Shared Function GetDataTable( _
    ByVal scConnection As SqlConnection) As clsDbImport.clsDtImport
        ' Returns every row of Import, or an empty table. The connection is left in the state the
        ' caller passed it in, since Fill only opens and closes it when it arrives closed.
        Try
            'Start with basic select statement
            Dim strSql As String = "SELECT [ID], [Date], [Type], [Filename], [DBTimeStamp] FROM [Import]"
            'Create Command and add parameters
            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    'Create datatable
                    Dim dtImport As New clsDbImport.clsDtImport()
                    sdaAdapter.Fill(dtImport)
                    ' The table is returned to the caller, who then owns it; it is not inside a
                    ' Using here.
                    Return dtImport
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            'Do not log this type of exception (which happens when a report is cancelled)
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbImport.GetDataTable: Error retrieving data from table ""Import"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Gets a typed datatable of Import
    ''' </summary>
    ''' <param name="scConnection">SQL Server connection</param>
    ''' <remarks>clsDbImport.clsDtImport</remarks>
    Friend Shared Function GetDataTableSort( _
    ByVal strOrderBy As String, _
    ByVal scConnection As SqlConnection) As clsDbImport.clsDtImport
        ' strOrderBy must name at least one column, as in GetDataSetLikeSort. Nothing or an empty
        ' string leaves a bare "ORDER BY" that SQL Server rejects.
        Try
            'Start with basic select statement
            Dim strSql As String = "SELECT [ID], [Date], [Type], [Filename], [DBTimeStamp] FROM [Import] ORDER BY " & CheckImportOrderBy(strOrderBy)
            'Create Command and add parameters
            Using scCommand As New SqlCommand(strSql, scConnection)
                scCommand.CommandTimeout = 15
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    'Create datatable
                    Dim dtImport As New clsDbImport.clsDtImport()
                    sdaAdapter.Fill(dtImport)
                    Return dtImport
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            'Do not log this type of exception (which happens when a report is cancelled)
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbImport.GetDataTable: Error retrieving data from table ""Import"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Allows only column names, brackets, commas and sort directions in an order by clause
    ''' </summary>
    Private Shared Function CheckImportOrderBy(ByVal strOrderBy As String) As String
        ' Accepts only word characters, whitespace, brackets, commas and dots. So "[Date] DESC,
        ' [ID]" passes, while anything with a quote, semicolon, hyphen or parenthesis fails. In
        ' .NET, \w also matches non-ASCII letters and digits and the underscore. Nothing skips the
        ' test and is returned unchanged.
        If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then
            ' Every caller builds its SQL inside its own Try, so this exception reaches the
            ' outside wrapped in that method's "Error retrieving data" ApplicationException.
            Throw New ApplicationException("Invalid order by clause: " & strOrderBy)
        End If
        Return strOrderBy
    End Function

End Class
