Option Explicit On
Option Strict On

Imports System.Data.SqlClient


Partial Friend NotInheritable Class clsDbRR_AppRole
    '============================================================================
    ' clsDbRR_AppRole - Enterprise generated class
    ' Project: Rmsv4
    ' Table:   RR_AppRole
    ' Created: 21 Jul 06
    '----------------------------------------------------------------------------
    ' Encapsulates table-based data for RR_AppRole.
    '============================================================================

#Region "GetRecord methods"

    ''' <summary>
    ''' Loads the rows with the given ID straight into the typed DataTable rather than into a
    ''' dataset. The ID travels as a parameter, typed Int from the Integer argument.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal intID As Integer) As clsDbRR_AppRole.clsDtRR_AppRole
        ' Retrieve the record(s) from the database and
        ' users/ strongly typed dataTable.
        Const cstrSql As String = "SELECT [ID], [DBTimeStamp], [AppID], [Code], " & _
                                  "[Name], [Inactive], [Options], [Privileges], " & _
                                  "[Rules], [DefaultTo] " & _
                                  "FROM [RR_AppRole] WHERE [ID] = @ID"

        Try
            ' Create the database objects
            Using sqlConn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                sqlConn.Open()
                Using sqlCmd As New SqlCommand(cstrSql, sqlConn)
                    ' This is fifteen seconds, half the SqlCommand default of thirty. A timeout is
                    ' raised as a SqlException and is wrapped like any other failure.
                    sqlCmd.CommandTimeout = 15

                    ' Create parameter to match filter argument - scalar value
                    sqlCmd.Parameters.AddWithValue("@ID", intID)

                    ' Create the dataset/adapter and retrieve the record(s)
                    Using sqlAdp As New SqlDataAdapter(sqlCmd)
                        ' Assigning to the function name sets the return value. When no row has
                        ' this ID, the caller gets an empty table, never Nothing.
                        GetDataTable = New clsDbRR_AppRole.clsDtRR_AppRole
                        sqlAdp.Fill(GetDataTable)
                    End Using
                End Using
                ' The Using block also closes the connection when it is disposed, so the
                ' connection is released even when Open or Fill throws.
                sqlConn.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            ' The abort is rethrown as it is, so the general handler below does not wrap it and
            ' report it as a data error.
            Throw

        Catch ex As Exception
            ' Wrap exception with contextual message and throw to caller
            Throw New ApplicationException( _
                "clsDbRR_AppRole.GetDataTable: Error retrieving data from table " & _
                """RR_AppRole"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' This is the same query as GetDataTable with an ORDER BY. strOrderBy is appended verbatim, so
    ''' it must be a valid sort list such as "[Code] DESC". An empty string leaves a bare ORDER BY,
    ''' and the SQL error that follows reaches the caller wrapped in an ApplicationException.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, _
            ByVal intID As Integer) As clsDbRR_AppRole.clsDtRR_AppRole
        ' Retrieve the record(s) from the database and
        ' users/ strongly typed dataTable.
        Dim cstrSql As String = "SELECT [ID], [DBTimeStamp], [AppID], " & _
                                "[Code], [Name], [Inactive], [Options], " & _
                                "[Privileges], [Rules], [DefaultTo] " & _
                                "FROM [RR_AppRole] WHERE [ID] = @ID " & _
                                "ORDER BY " & strOrderBy
        Try
            ' Create the database objects
            Using sqlConn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                sqlConn.Open()
                Using sqlCmd As New SqlCommand(cstrSql, sqlConn)
                    sqlCmd.CommandTimeout = 15

                    ' Create parameter to match filter argument - scalar value
                    sqlCmd.Parameters.AddWithValue("@ID", intID)

                    ' Create the dataset/adapter and retrieve the record(s)
                    Using sqlAdp As New SqlDataAdapter(sqlCmd)
                        GetDataTableSort = New clsDbRR_AppRole.clsDtRR_AppRole
                        sqlAdp.Fill(GetDataTableSort)
                    End Using
                End Using
                sqlConn.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            ' Wrap exception with contextual message and throw to caller
            Throw New ApplicationException( _
                "clsDbRR_AppRole.GetDataTable: Error retrieving data from table " & _
                """RR_AppRole"": " & ex.Message, ex)
        End Try
    End Function

    ' Returns Typed DataSets
    Friend Shared Function GetDataSet() As clsDsRR_AppRole
        ' Retrieve the record(s) from the database and
        ' users strongly typed dataset.
        Const cstrSql As String = "SELECT [ID], [DBTimeStamp], [AppID], [Code], " & _
                                  "[Name], [Inactive], [Options], [Privileges], " & _
                                  "[Rules], [DefaultTo] " & _
                                  "FROM [RR_AppRole]"
        Try
            ' Create the database objects
            Using sqlConn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                sqlConn.Open()
                Using sqlCmd As New SqlCommand(cstrSql, sqlConn)
                    sqlCmd.CommandTimeout = 15
                    ' Create the data-set and retrieve the record(s)
                    Using sqlAdp As New SqlDataAdapter(sqlCmd)
                        GetDataSet = New clsDsRR_AppRole()
                        ' The table name maps the result into the dataset's RR_AppRole table.
                        ' Without it, Fill would load rows into a separate table named "Table".
                        sqlAdp.Fill(GetDataSet, "RR_AppRole")
                    End Using

                End Using
                sqlConn.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            ' Wrap exception with contextual message and throw to caller
            Throw New ApplicationException( _
                "clsDbRR_AppRole.GetDataSet: Error retrieving data from table " & _
                """RR_AppRole"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns every row, sorted by strOrderBy, in the typed dataset's RR_AppRole table.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsRR_AppRole
        ' Retrieve the record(s) from the database and
        ' users strongly typed dataset.
        Const cstrSql As String = "SELECT [ID], [DBTimeStamp], [AppID], " & _
                                  "[Code], [Name], [Inactive], [Options], " & _
                                  "[Privileges], [Rules], [DefaultTo] " & _
                                  "FROM [RR_AppRole] ORDER BY "
        Try
            ' Create the database objects
            Using sqlConn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                sqlConn.Open()
                ' The constant ends with "ORDER BY ", so the sort list is joined to it here. The
                ' same rules for strOrderBy apply as in GetDataTableSort.
                Using sqlCmd As New SqlCommand(cstrSql & strOrderBy, sqlConn)
                    sqlCmd.CommandTimeout = 15
                    ' Create the data-set and retrieve the record(s)
                    Using sqlAdp As New SqlDataAdapter(sqlCmd)
                        GetDataSetSort = New clsDsRR_AppRole()
                        sqlAdp.Fill(GetDataSetSort, "RR_AppRole")
                    End Using
                End Using
                sqlConn.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            ' Wrap exception with contextual message and throw to caller
            Throw New ApplicationException( _
                "clsDbRR_AppRole.GetDataSet: Error retrieving data from table " & _
                """RR_AppRole"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Exact-match filter. Each parameter filters the column named after it, and every value,
    ''' string or not, is compared with "=".
    ''' </summary>
    Friend Shared Function GetDataSet( _
            ByVal ParamArray aspParams() As SqlParameter) As clsDsRR_AppRole
        ' Retrieve the record(s) from the database and
        ' users strongly typed dataset.
        Try
            Dim lstrCriteria As New List(Of String)
            ' Build SQL statement with specified filters
            Dim lstrSql As String = "SELECT [ID], [DBTimeStamp], [AppID], [Code], " & _
                                    "[Name], [Inactive], [Options], [Privileges], " & _
                                    "[Rules], [DefaultTo] " & _
                                    "FROM [RR_AppRole]"
            ' Assemble filter (where) criteria
            For Each lParam As SqlParameter In aspParams
                ' This check runs before any connection is opened. A name without '@' could not
                ' serve as both column and placeholder, so the call fails early with the offending
                ' name in the message.
                If Not lParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                            "Parameter name missing leading '@'. Parameter: " & _
                            lParam.ParameterName)
                End If
                ' The parameter name does two jobs: without its '@' it names the column, and as
                ' written it is the placeholder. So "@AppID" becomes "[AppID] = @AppID". Trim
                ' removes every '@' at either end, not just the first one.
                lstrCriteria.Add("[" & _
                        lParam.ParameterName.Trim("@"c) & "] = " & _
                        lParam.ParameterName)
            Next
            ' If filter criteria specified, add where clause
            If lstrCriteria.Count > 0 Then
                ' All criteria must hold. Two parameters, "@AppID" and "@Inactive", give " WHERE
                ' [AppID] = @AppID AND [Inactive] = @Inactive". With no parameters there is no
                ' WHERE clause and every row comes back.
                lstrSql &= " WHERE " & Join(lstrCriteria.ToArray, " AND ")
            End If

            ' Create the database objects
            Using sqlConn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                sqlConn.Open()
                ' AddRange attaches the caller's own SqlParameter objects to this command. A
                ' parameter already held by another command's collection makes the call throw, and
                ' that error is wrapped below.
                Using sqlCmd As New SqlCommand(lstrSql, sqlConn)
                    sqlCmd.CommandTimeout = 15
                    ' Add supplied parameters to command object
                    sqlCmd.Parameters.AddRange(aspParams)
                    ' Create the data-set and retrieve the record(s)
                    Using sqlAdp As New SqlDataAdapter(sqlCmd)
                        GetDataSet = New clsDsRR_AppRole()
                        sqlAdp.Fill(GetDataSet, "RR_AppRole")
                    End Using
                End Using
                sqlConn.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            ' Wrap exception with contextual message and throw to caller
            Throw New ApplicationException( _
                "clsDbRR_AppRole.GetDataSet: Error retrieving data from table " & _
                """RR_AppRole"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Exact-match filter plus sort. Criteria are built as in the filtered GetDataSet, then the
    ''' sort list is appended.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
            ByVal ParamArray aspParams() As SqlParameter) As clsDsRR_AppRole
        ' Retrieve the record(s) from the database and
        ' users strongly typed dataset.
        Try
            Dim lstrCriteria As New List(Of String)
            ' Build SQL statement with specified filters
            Dim lstrSql As String = "SELECT [ID], [DBTimeStamp], [AppID], [Code], " & _
                                    "[Name], [Inactive], [Options], [Privileges], " & _
                                    "[Rules], [DefaultTo] " & _
                                    "FROM [RR_AppRole]"
            ' Assemble filter (where) criteria
            For Each lParam As SqlParameter In aspParams
                ' Same rule as the filtered GetDataSet: the name must start with '@' before it can
                ' serve as column and placeholder.
                If Not lParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                            "Parameter name missing leading '@'. Parameter: " & _
                            lParam.ParameterName)
                End If
                lstrCriteria.Add("[" & _
                        lParam.ParameterName.Trim("@"c) & "] = " & _
                        lParam.ParameterName)
            Next
            ' If filter criteria specified, add where clause
            If lstrCriteria.Count > 0 Then
                lstrSql &= " WHERE " & Join(lstrCriteria.ToArray, " AND ")
            End If
            ' ORDER BY must come after any WHERE clause. With no parameters the text ends "FROM
            ' [RR_AppRole] ORDER BY " followed by the sort list.
            lstrSql &= " ORDER BY " & strOrderBy
            ' Create the database objects
            Using sqlConn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                sqlConn.Open()
                Using sqlCmd As New SqlCommand(lstrSql, sqlConn)
                    sqlCmd.CommandTimeout = 15
                    ' Add supplied parameters to command object
                    sqlCmd.Parameters.AddRange(aspParams)
                    ' Create the data-set and retrieve the record(s)
                    Using sqlAdp As New SqlDataAdapter(sqlCmd)
                        GetDataSetSort = New clsDsRR_AppRole()
                        sqlAdp.Fill(GetDataSetSort, "RR_AppRole")
                    End Using
                End Using
                sqlConn.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            ' Wrap exception with contextual message and throw to caller
            Throw New ApplicationException( _
                "clsDbRR_AppRole.GetDataSet: Error retrieving data from table " & _
                """RR_AppRole"": " & ex.Message, ex)
        End Try
    End Function

    Friend Shared Function GetDataSetLike( _
            ByVal ParamArray aspParams() As SqlParameter) As clsDsRR_AppRole
        ' Retrieve the record(s) from the database and
        ' users strongly typed dataset.
        Try
            Dim lstrCriteria As New List(Of String)
            ' Build SQL statement with specified filters
            Dim lstrSql As String = "SELECT [ID], [DBTimeStamp], [AppID], [Code], " & _
                                    "[Name], [Inactive], [Options], [Privileges], " & _
                                    "[Rules], [DefaultTo] " & _
                                    "FROM [RR_AppRole]"
            ' Assemble filter (where) criteria
            For Each lParam As SqlParameter In aspParams
                ' The '@' check comes first so that a bad name stops the call before any criterion
                ' is added.
                If Not lParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                            "Parameter name missing leading '@'. Parameter: " & _
                            lParam.ParameterName)
                End If
                ' The operator depends on the value's runtime type when the query is built.
                ' Nothing and DBNull.Value are not String, so they get "=", which matches no row
                ' under SQL Server's default ANSI_NULLS setting.
                If TypeOf lParam.Value Is String Then
                    lstrCriteria.Add("[" & _
                            lParam.ParameterName.Trim("@"c) & "] LIKE " & _
                            lParam.ParameterName)
                Else
                    lstrCriteria.Add("[" & _
                            lParam.ParameterName.Trim("@"c) & "] = " & _
                            lParam.ParameterName)
                End If
            Next
            ' If filter criteria specified, add where clause
            If lstrCriteria.Count > 0 Then
                lstrSql &= " WHERE " & Join(lstrCriteria.ToArray, " AND ")
            End If

            ' Create the database objects
            Using sqlConn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                sqlConn.Open()
                Using sqlCmd As New SqlCommand(lstrSql, sqlConn)
                    sqlCmd.CommandTimeout = 15
                    ' Add supplied parameters to command object
                    sqlCmd.Parameters.AddRange(aspParams)
                    ' Create the data-set and retrieve the record(s)
                    Using sqlAdp As New SqlDataAdapter(sqlCmd)
                        GetDataSetLike = New clsDsRR_AppRole()
                        sqlAdp.Fill(GetDataSetLike, "RR_AppRole")
                    End Using
                End Using
                sqlConn.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            ' Wrap exception with contextual message and throw to caller
            Throw New ApplicationException( _
                "clsDbRR_AppRole.GetDataSet: Error retrieving data from table " & _
                """RR_AppRole"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Pattern filter plus sort. The operator rule is the one used by GetDataSetLike, and ORDER BY
    ''' follows the WHERE clause.
    ''' </summary>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, _
            ByVal ParamArray aspParams() As SqlParameter) As clsDsRR_AppRole
        ' Retrieve the record(s) from the database and
        ' users strongly typed dataset.
        Try
            Dim lstrCriteria As New List(Of String)
            ' Build SQL statement with specified filters
            Dim lstrSql As String = "SELECT [ID], [DBTimeStamp], [AppID], [Code], " & _
                                    "[Name], [Inactive], [Options], [Privileges], " & _
                                    "[Rules], [DefaultTo] " & _
                                    "FROM [RR_AppRole]"
            ' Assemble filter (where) criteria
            For Each lParam As SqlParameter In aspParams
                If Not lParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                            "Parameter name missing leading '@'. Parameter: " & _
                            lParam.ParameterName)
                End If
                ' A string value gets LIKE and any other value gets "=", so one call can mix
                ' patterns and exact matches.
                If TypeOf lParam.Value Is String Then
                    lstrCriteria.Add("[" & _
                            lParam.ParameterName.Trim("@"c) & "] LIKE " & _
                            lParam.ParameterName)
                Else
                    lstrCriteria.Add("[" & _
                            lParam.ParameterName.Trim("@"c) & "] = " & _
                            lParam.ParameterName)
                End If
            Next
            ' If filter criteria specified, add where clause
            If lstrCriteria.Count > 0 Then
                lstrSql &= " WHERE " & Join(lstrCriteria.ToArray, " AND ")
            End If
            ' The sort list goes last because ORDER BY must follow the WHERE clause.
            lstrSql &= " ORDER BY " & strOrderBy
            ' Create the database objects
            Using sqlConn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                sqlConn.Open()
                Using sqlCmd As New SqlCommand(lstrSql, sqlConn)
                    sqlCmd.CommandTimeout = 15
                    ' Add supplied parameters to command object
                    sqlCmd.Parameters.AddRange(aspParams)
                    ' Create the data-set and retrieve the record(s)
                    Using sqlAdp As New SqlDataAdapter(sqlCmd)
                        GetDataSetLikeSort = New clsDsRR_AppRole()
                        sqlAdp.Fill(GetDataSetLikeSort, "RR_AppRole")
                    End Using
                End Using
                sqlConn.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            ' Wrap exception with contextual message and throw to caller
            Throw New ApplicationException( _
                "clsDbRR_AppRole.GetDataSet: Error retrieving data from table " & _
                """RR_AppRole"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Same query as GetDataTable, but the rows land in the RR_AppRole table of a typed dataset. No
    ''' match gives an empty table.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal intID As Integer) As clsDsRR_AppRole
        ' Retrieve the record(s) from the database and
        ' users strongly typed dataset.
        Const cstrSql As String = "SELECT [ID], [DBTimeStamp], [AppID], [Code], " & _
                                  "[Name], [Inactive], [Options], [Privileges], " & _
                                  "[Rules], [DefaultTo] " & _
                                  "FROM [RR_AppRole] WHERE [ID] = @ID"
        Try
            ' Create the database objects
            Using sqlConn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                sqlConn.Open()
                Using sqlCmd As New SqlCommand(cstrSql, sqlConn)
                    sqlCmd.CommandTimeout = 15
                    ' Create parameter to match filter argument - scalar value
                    sqlCmd.Parameters.AddWithValue("@ID", intID)
                    ' Create the data-set and retrieve the record(s)
                    Using sqlAdp As New SqlDataAdapter(sqlCmd)
                        GetDataSet = New clsDsRR_AppRole()
                        sqlAdp.Fill(GetDataSet, "RR_AppRole")
                    End Using
                End Using
                sqlConn.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            ' Wrap exception with contextual message and throw to caller
            Throw New ApplicationException( _
                "clsDbRR_AppRole.GetDataSet: Error retrieving data from table " & _
                """RR_AppRole"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Filters by ID and sorts by strOrderBy, which is appended verbatim after the fixed WHERE
    ''' clause.
    ''' </summary>
    Friend Shared Function GetDataSetSort( _
            ByVal strOrderBy As String, ByVal intID As Integer) As clsDsRR_AppRole
        ' Retrieve the record(s) from the database and
        ' users strongly typed dataset.
        Dim cstrSql As String = "SELECT [ID], [DBTimeStamp], [AppID], " & _
                                "[Code], [Name], [Inactive], [Options], " & _
                                "[Privileges], [Rules], [DefaultTo] " & _
                                "FROM [RR_AppRole] WHERE [ID] = @ID " & _
                                "ORDER BY " & strOrderBy
        Try
            ' Create the database objects
            Using sqlConn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                sqlConn.Open()
                Using sqlCmd As New SqlCommand(cstrSql, sqlConn)
                    sqlCmd.CommandTimeout = 15
                    ' Create parameter to match filter argument - scalar value
                    sqlCmd.Parameters.AddWithValue("@ID", intID)
                    ' Create the data-set and retrieve the record(s)
                    Using sqlAdp As New SqlDataAdapter(sqlCmd)
                        GetDataSetSort = New clsDsRR_AppRole()
                        sqlAdp.Fill(GetDataSetSort, "RR_AppRole")
                    End Using
                End Using
                sqlConn.Close()
            End Using

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            ' Wrap exception with contextual message and throw to caller
            Throw New ApplicationException( _
                "clsDbRR_AppRole.GetDataSet: Error retrieving data from table " & _
                """RR_AppRole"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Same query and result shape as GetDataSet(intID). Its errors are reported under the
    ''' GetRecord name.
    ''' </summary>
    Friend Shared Function GetRecord(ByVal intID As Integer) As clsDsRR_AppRole
        ' Retrieve the record(s) from the database
        Const cstrSql As String = "SELECT [ID], [DBTimeStamp], [AppID], " & _
                                  "[Code], [Name], [Inactive], [Options], " & _
                                  "[Privileges], [Rules], [DefaultTo] " & _
                                  "FROM [RR_AppRole] WHERE [ID] = @ID"
        Try
            ' Create the database objects
            Using sqlConn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                sqlConn.Open()
                Using sqlCmd As New SqlCommand(cstrSql, sqlConn)
                    sqlCmd.CommandTimeout = 15
                    ' Create parameter to match filter argument - scalar value
                    sqlCmd.Parameters.AddWithValue("@ID", intID)
                    ' Create the data-set and retrieve the record(s)
                    Using sqlAdp As New SqlDataAdapter(sqlCmd)
                        GetRecord = New clsDsRR_AppRole()
                        sqlAdp.Fill(GetRecord, "RR_AppRole")
                    End Using

                End Using
                sqlConn.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            ' Wrap exception with contextual message and throw to caller
            Throw New ApplicationException( _
                "clsDbRR_AppRole.GetRecord: Error retrieving data from table " & _
                """RR_AppRole"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Exact-match filter that behaves like the ParamArray GetDataSet. Its errors are reported
    ''' under the GetRecord name.
    ''' </summary>
    Friend Shared Function GetRecord( _
            ByVal ParamArray aspParams() As SqlParameter) As clsDsRR_AppRole
        ' Retrieve the record(s) from the database and
        ' users strongly typed dataset.
        Try
            Dim lstrCriteria As New List(Of String)
            ' Build SQL statement with specified filters
            Dim lstrSql As String = "SELECT [ID], [DBTimeStamp], [AppID], [Code], " & _
                                    "[Name], [Inactive], [Options], [Privileges], " & _
                                    "[Rules], [DefaultTo] " & _
                                    "FROM [RR_AppRole]"
            ' Assemble filter (where) criteria
            For Each lParam As SqlParameter In aspParams
                ' The name must start with '@' because the same text gives both the column and the
                ' placeholder.
                If Not lParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException( _
                            "Parameter name missing leading '@'. Parameter: " & _
                            lParam.ParameterName)
                End If
                lstrCriteria.Add("[" & _
                        lParam.ParameterName.Trim("@"c) & "] = " & _
                        lParam.ParameterName)
            Next
            ' If filter criteria specified, add where clause
            If lstrCriteria.Count > 0 Then
                lstrSql &= " WHERE " & Join(lstrCriteria.ToArray, " AND ")
            End If

            ' Create the database objects
            Using sqlConn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                sqlConn.Open()
                Using sqlCmd As New SqlCommand(lstrSql, sqlConn)
                    sqlCmd.CommandTimeout = 15
                    ' Add supplied parameters to command object
                    sqlCmd.Parameters.AddRange(aspParams)
                    ' Create the data-set and retrieve the record(s)
                    Using sqlAdp As New SqlDataAdapter(sqlCmd)
                        GetRecord = New clsDsRR_AppRole()
                        sqlAdp.Fill(GetRecord, "RR_AppRole")
                    End Using
                End Using
                sqlConn.Close()
            End Using
        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            ' Wrap exception with contextual message and throw to caller
            Throw New ApplicationException( _
                "clsDbRR_AppRole.GetRecord: Error retrieving data from table " & _
                """RR_AppRole"": " & ex.Message, ex)
        End Try
    End Function

#End Region

End Class
