Option Explicit On
Option Strict On

Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbTouchScreenKeyboard

#Region "GetOne methods"

#Region "Get DataTable"

    '***********************************************************************************************
    ' Method:
    '   GetDataTable
    ' Parameters:
    '   scConnection - SqlConnection        Connection of user calling method
    '   stTransaction - SqlTransaction      Current transaction
    '   intid - Int                         ID
    ' Return:
    '   the clsDtTouchScreenKeyboard
    '***********************************************************************************************
    ''' <summary>
    ''' Retrieves one TouchScreenKeyboard record
    ''' </summary>
    ''' <param name="scConnection">
    ''' SqlConnection to use.
    ''' </param>
    ''' <param name="stTransaction">
    ''' SqlTransaction to use.
    ''' </param>
    ''' <param name="intID">
    ''' ID.  Type: System.Int32.
    ''' </param>
    ''' <returns>
    ''' clsDtTouchScreenKeyboard, filled with data.
    ''' </returns>
    Friend Shared Function GetDataTable( _
     ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, _
     ByVal intID As Integer _
    ) As clsDtTouchScreenKeyboard

        Try
            Dim sSQL As String = "" & _
                "SELECT [ID], [Name], [LastUpdated], [DBTimeStamp] FROM [TouchScreenKeyboard] WHERE [ID] = @ID"
            ' stTransaction may be Nothing, but otherwise it must belong to scConnection. If the
            ' connection has a pending local transaction, the command must carry it or execution
            ' fails.
            Dim cmdToExecute As SqlCommand = New SqlCommand(sSQL, scConnection, stTransaction)
            Try

                ' Fifteen seconds. A timeout raises a SqlException, which the outer Catch wraps.
                cmdToExecute.CommandTimeout = 15
                ' AddWithValue infers SqlDbType.Int from the Integer value.
                cmdToExecute.Parameters.AddWithValue("@ID", intID)

                Dim da As New SqlDataAdapter(cmdToExecute)
                Try

                    Dim dt As New clsDtTouchScreenKeyboard()
                    ' Fill opens a closed connection and closes it again afterwards, and leaves an
                    ' open one open. An ID with no row gives an empty table, not an error.
                    da.Fill(dt)
                    ' The Finally blocks still run after the return value is taken, disposing the
                    ' adapter and then the command. The connection is never disposed here; the
                    ' caller owns it.
                    Return dt

                Finally
                    If Not da Is Nothing Then
                        CType(da, IDisposable).Dispose()
                    End If

                End Try

            Finally
                If Not cmdToExecute Is Nothing Then
                    CType(cmdToExecute, IDisposable).Dispose()
                End If

            End Try

        Catch ex As Threading.ThreadAbortException
            ' Rethrown as it stands so that an abort is not reported as a data error by the
            ' ApplicationException below.
            Throw

        Catch ex As Exception
            ' The original exception is kept as InnerException, and its message is copied into
            ' this one.
            Throw New ApplicationException("clsDbTouchScreenKeyboard.GetDataTable: Error " & _
                "retrieving data from table ""TouchScreenKeyboard"": " & ex.Message, ex)
        End Try

        ' Should never get this far
    End Function

    ''' <summary>
    ''' Retrieves one TouchScreenKeyboard record, sorted by strOrderBy.
    ''' </summary>
    ''' <param name="strOrderBy">Field to order by.</param>
    ''' <param name="scConnection">
    ''' SqlConnection to use.
    ''' </param>
    ''' <param name="stTransaction">
    ''' SqlTransaction to use.
    ''' </param>
    ''' <param name="intID">
    ''' ID.  Type: System.Int32.
    ''' </param>
    ''' <returns>
    ''' clsDtTouchScreenKeyboard, filled with data.
    ''' </returns>
    Friend Shared Function GetDataTableSort( _
     ByVal strOrderBy As String, _
     ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, _
     ByVal intID As Integer _
    ) As clsDtTouchScreenKeyboard

        Try
            ' strOrderBy is spliced into the SQL text because SQL Server takes no parameters for
            ' ORDER BY columns; CheckedOrderBy runs on it first. The sort only matters when more
            ' than one row has this ID.
            Dim sSQL As String = "" & _
                "SELECT [ID], [Name], [LastUpdated], [DBTimeStamp] FROM [TouchScreenKeyboard] WHERE [ID] = @ID ORDER BY " & CheckedOrderBy(strOrderBy)
            Dim cmdToExecute As SqlCommand = New SqlCommand(sSQL, scConnection, stTransaction)
            Try

                cmdToExecute.CommandTimeout = 15
                ' Same rules as the unsorted lookup: an ID with no row gives an empty table.
                cmdToExecute.Parameters.AddWithValue("@ID", intID)

                Dim da As New SqlDataAdapter(cmdToExecute)
                Try

                    Dim dt As New clsDtTouchScreenKeyboard()
                    da.Fill(dt)
                    Return dt

                Finally
                    If Not da Is Nothing Then
                        CType(da, IDisposable).Dispose()
                    End If

                End Try

            Finally
                If Not cmdToExecute Is Nothing Then
                    CType(cmdToExecute, IDisposable).Dispose()
                End If

            End Try

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            ' The inner exception keeps the original failure, including an ArgumentException from
            ' CheckedOrderBy.
            Throw New ApplicationException("clsDbTouchScreenKeyboard.GetDataTable: Error " & _
                "retrieving data from table ""TouchScreenKeyboard"": " & ex.Message, ex)
        End Try

        ' Should never get this far
    End Function

#End Region

#End Region

#Region "GetAll methods"

    ''' <summary>
    ''' Gets all TouchScreenKeyboard records
    ''' </summary>
    ''' <param name="scConnection">
    ''' SqlConnection to use.
    ''' </param>
    ''' <param name="stTransaction">
    ''' SqlTransaction to use.
    ''' </param>
    ''' <returns>
    ''' clsDtTouchScreenKeyboard filled with data.
    ''' </returns>
    Friend Shared Function GetDataTable( _
     ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction _
    ) As clsDtTouchScreenKeyboard

        Try
            ' No WHERE clause, so every row is read into memory in one Fill.
            Dim sSQL As String = "" & _
                "SELECT [ID], [Name], [LastUpdated], [DBTimeStamp] FROM [TouchScreenKeyboard]"
            Dim cmdToExecute As SqlCommand = New SqlCommand(sSQL, scConnection, stTransaction)
            Try
                cmdToExecute.CommandTimeout = 15

                Dim da As New SqlDataAdapter(cmdToExecute)
                Try

                    Dim dt As New clsDtTouchScreenKeyboard()
                    ' An empty table gives an empty result, not an error.
                    da.Fill(dt)
                    Return dt

                Finally
                    If Not da Is Nothing Then
                        CType(da, IDisposable).Dispose()
                    End If

                End Try

            Finally
                If Not cmdToExecute Is Nothing Then
                    CType(cmdToExecute, IDisposable).Dispose()
                End If

            End Try

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbTouchScreenKeyboard.GetDataTable: Error " & _
                "retrieving data from table ""TouchScreenKeyboard"": " & ex.Message, ex)
        End Try

        ' Should never get this far
    End Function

    '***********************************************************************************************
    ' Method:
    '   GetDataTableSort
    ' Parameters:
    '   strOrderBy - String                 "ORDER BY" clause of query
    '   scConnection - SqlConnection        Connection of user calling method
    '   stTransaction - SqlTransaction      Current transaction
    ' Return:
    '   the clsDtTouchScreenKeyboard
    '***********************************************************************************************
    ''' <summary>
    ''' Gets all TouchScreenKeyboard records
    ''' </summary>
    ''' <param name="strOrderBy">Field to order by.</param>
    ''' <param name="scConnection">
    ''' SqlConnection to use.
    ''' </param>
    ''' <param name="stTransaction">
    ''' SqlTransaction to use.
    ''' </param>
    ''' <returns>
    ''' clsDtTouchScreenKeyboard filled with data.
    ''' </returns>
    Friend Shared Function GetDataTableSort( _
     ByVal strOrderBy As String, _
     ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction _
    ) As clsDtTouchScreenKeyboard

        Try
            ' The ORDER BY text is checked by CheckedOrderBy before it is spliced in; a rejected
            ' value surfaces as the ApplicationException below.
            Dim sSQL As String = "" & _
                "SELECT [ID], [Name], [LastUpdated], [DBTimeStamp] FROM [TouchScreenKeyboard] ORDER BY " & CheckedOrderBy(strOrderBy)
            Dim cmdToExecute As SqlCommand = New SqlCommand(sSQL, scConnection, stTransaction)
            Try
                cmdToExecute.CommandTimeout = 15

                Dim da As New SqlDataAdapter(cmdToExecute)
                Try

                    Dim dt As New clsDtTouchScreenKeyboard()
                    da.Fill(dt)
                    Return dt

                Finally
                    If Not da Is Nothing Then
                        CType(da, IDisposable).Dispose()
                    End If

                End Try

            Finally
                If Not cmdToExecute Is Nothing Then
                    CType(cmdToExecute, IDisposable).Dispose()
                End If

            End Try

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbTouchScreenKeyboard.GetDataTable: Error " & _
                "retrieving data from table ""TouchScreenKeyboard"": " & ex.Message, ex)
        End Try

        ' Should never get this far
    End Function

    ''' <summary>
    ''' Gets TouchScreenKeyboard records matching supplied parameters.
    ''' </summary>
    ''' <param name="scConnection">SqlConnection to use.</param>
    ''' <param name="stTransaction">SqlTransaction to use.</param>
    ''' <param name="aspParams">Parameters used to filter data.</param>
    ''' <returns>clsDtTouchScreenKeyboard with data.</returns>
    ''' <remarks>
    ''' The SqlParameter array is used to build the WHERE clause.
    ''' </remarks>
    Friend Shared Function GetDataTable( _
     ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, _
     ByVal ParamArray aspParams() As SqlParameter _
    ) As clsDtTouchScreenKeyboard

        Try
            Dim lsWhere As New List(Of String)

            Dim sSQL As String = "" & _
                "SELECT [ID], [Name], [LastUpdated], [DBTimeStamp] FROM [TouchScreenKeyboard]"

            ' Build WHERE clause
            For Each spParam As SqlParameter In aspParams
                ' The parameter name doubles as the column name, so it must start with "@" and the
                ' rest must match a column of TouchScreenKeyboard.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. " & _
                        "Parameter: " & spParam.ParameterName)
                End If
                ' Trim strips "@" from both ends of the name. Conditions are joined with AND, so
                ' "@Name" and "@ID" give "WHERE [Name] = @Name AND [ID] = @ID".
                lsWhere.Add( _
                    "[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            ' An empty parameter array leaves no WHERE clause, so every row comes back.
            If lsWhere.Count > 0 Then
                sSQL &= " WHERE " & Join(lsWhere.ToArray, " AND ")
            End If

            Dim cmdToExecute As SqlCommand = New SqlCommand(sSQL, scConnection, stTransaction)
            Try

                cmdToExecute.CommandTimeout = 15
                ' A SqlParameter can belong to only one parameter collection, and disposing the
                ' command does not detach it. Each call therefore needs fresh SqlParameter
                ' instances; passing ones already used in an earlier call throws here.
                cmdToExecute.Parameters.AddRange(aspParams)

                Dim da As New SqlDataAdapter(cmdToExecute)
                Try

                    Dim dt As New clsDtTouchScreenKeyboard()
                    da.Fill(dt)
                    Return dt

                Finally
                    If Not da Is Nothing Then
                        CType(da, IDisposable).Dispose()
                    End If

                End Try

            Finally
                If Not cmdToExecute Is Nothing Then
                    CType(cmdToExecute, IDisposable).Dispose()
                End If

            End Try

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbTouchScreenKeyboard.GetDataTable: Error " & _
                "retrieving data from table ""TouchScreenKeyboard"": " & ex.Message, ex)
        End Try

        ' Should never get this far
    End Function

    ''' <summary>
    ''' Gets TouchScreenKeyboard records matching supplied parameters.
    ''' </summary>
    ''' <param name="strOrderBy">Field to order by.</param>
    ''' <param name="scConnection">SqlConnection to use.</param>
    ''' <param name="stTransaction">SqlTransaction to use.</param>
    ''' <param name="aspParams">Parameters used to filter data.</param>
    ''' <returns>clsDtTouchScreenKeyboard with data.</returns>
    ''' <remarks>
    ''' The SqlParameter array is used to build the WHERE clause.
    ''' </remarks>
    Friend Shared Function GetDataTableSort( _
     ByVal strOrderBy As String, _
     ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, _
     ByVal ParamArray aspParams() As SqlParameter _
    ) As clsDtTouchScreenKeyboard

        Try
            Dim lsWhere As New List(Of String)

            Dim sSQL As String = "" & _
                "SELECT [ID], [Name], [LastUpdated], [DBTimeStamp] FROM [TouchScreenKeyboard]"

            ' Build WHERE clause
            For Each spParam As SqlParameter In aspParams
                ' Same rule as GetDataTable: the name after "@" must be a column name.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. " & _
                        "Parameter: " & spParam.ParameterName)
                End If
                ' Each condition is "[column] = @column", joined with AND.
                lsWhere.Add( _
                    "[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            ' With no parameters the query returns all rows, still sorted.
            If lsWhere.Count > 0 Then
                sSQL &= " WHERE " & Join(lsWhere.ToArray, " AND ")
            End If

            ' ORDER BY
            sSQL &= " ORDER BY " & CheckedOrderBy(strOrderBy)

            Dim cmdToExecute As SqlCommand = New SqlCommand(sSQL, scConnection, stTransaction)
            Try

                cmdToExecute.CommandTimeout = 15
                ' Each call needs fresh SqlParameter instances, since one cannot sit in two
                ' parameter collections.
                cmdToExecute.Parameters.AddRange(aspParams)

                Dim da As New SqlDataAdapter(cmdToExecute)
                Try

                    Dim dt As New clsDtTouchScreenKeyboard()
                    da.Fill(dt)
                    Return dt

                Finally
                    If Not da Is Nothing Then
                        CType(da, IDisposable).Dispose()
                    End If

                End Try

            Finally
                If Not cmdToExecute Is Nothing Then
                    CType(cmdToExecute, IDisposable).Dispose()
                End If

            End Try

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbTouchScreenKeyboard.GetDataTable: Error " & _
                "retrieving data from table ""TouchScreenKeyboard"": " & ex.Message, ex)
        End Try

        ' Should never get this far
    End Function

    ''' <summary>
    ''' Gets TouchScreenKeyboard records matching supplied parameters.  If the
    ''' parameter is a string parameter, it uses the LIKE operator instead of the = operator.
    ''' </summary>
    ''' <param name="scConnection">SqlConnection to use.</param>
    ''' <param name="stTransaction">SqlTransaction to use.</param>
    ''' <param name="aspParams">Parameters used to filter data.</param>
    ''' <returns>clsDtTouchScreenKeyboard with data.</returns>
    ''' <remarks>
    ''' The SqlParameter array is used to build the WHERE clause.
    ''' </remarks>
    Friend Shared Function GetDataTableLike( _
     ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, _
     ByVal ParamArray aspParams() As SqlParameter _
    ) As clsDtTouchScreenKeyboard

        Try
            Dim lsWhere As New List(Of String)

            Dim sSQL As String = "" & _
                "SELECT [ID], [Name], [LastUpdated], [DBTimeStamp] FROM [TouchScreenKeyboard]"

            ' Build WHERE clause
            For Each spParam As SqlParameter In aspParams
                ' The name after "@" must be a column name, as in GetDataTable.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. " & _
                        "Parameter: " & spParam.ParameterName)
                End If
                ' Only a String value switches to LIKE, and no wildcards are added here. "Main"
                ' matches only "Main", while "Main%" matches every name starting with it. DBNull,
                ' Nothing and other types fall through to "=".
                If TypeOf spParam.Value Is String Then
                    lsWhere.Add( _
                        "[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lsWhere.Add( _
                        "[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If lsWhere.Count > 0 Then
                sSQL &= " WHERE " & Join(lsWhere.ToArray, " AND ")
            End If

            Dim cmdToExecute As SqlCommand = New SqlCommand(sSQL, scConnection, stTransaction)
            Try

                cmdToExecute.CommandTimeout = 15
                ' Each call needs fresh SqlParameter instances, as in GetDataTable.
                cmdToExecute.Parameters.AddRange(aspParams)

                Dim da As New SqlDataAdapter(cmdToExecute)
                Try

                    Dim dt As New clsDtTouchScreenKeyboard()
                    da.Fill(dt)
                    Return dt

                Finally
                    If Not da Is Nothing Then
                        CType(da, IDisposable).Dispose()
                    End If

                End Try

            Finally
                If Not cmdToExecute Is Nothing Then
                    CType(cmdToExecute, IDisposable).Dispose()
                End If

            End Try

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbTouchScreenKeyboard.GetDataTable: Error " & _
                "retrieving data from table ""TouchScreenKeyboard"": " & ex.Message, ex)
        End Try

        ' Should never get this far
    End Function

    ''' <summary>
    ''' Gets TouchScreenKeyboard records matching supplied parameters.  If the
    ''' parameter is a string parameter, it uses the LIKE operator instead of the = operator.
    ''' </summary>
    ''' <param name="strOrderBy">Field to order by.</param>
    ''' <param name="scConnection">SqlConnection to use.</param>
    ''' <param name="stTransaction">SqlTransaction to use.</param>
    ''' <param name="aspParams">Parameters used to filter data.</param>
    ''' <returns>clsDtTouchScreenKeyboard with data.</returns>
    ''' <remarks>
    ''' The SqlParameter array is used to build the WHERE clause.
    ''' </remarks>
    Friend Shared Function GetDataTableLikeSort( _
     ByVal strOrderBy As String, _
     ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, _
     ByVal ParamArray aspParams() As SqlParameter _
    ) As clsDtTouchScreenKeyboard

        Try
            Dim lsWhere As New List(Of String)

            Dim sSQL As String = "" & _
                "SELECT [ID], [Name], [LastUpdated], [DBTimeStamp] FROM [TouchScreenKeyboard]"

            ' Build WHERE clause
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. " & _
                        "Parameter: " & spParam.ParameterName)
                End If
                ' Only a String value uses LIKE, with any wildcards supplied by the caller; every
                ' other value, including DBNull, uses "=".
                If TypeOf spParam.Value Is String Then
                    lsWhere.Add( _
                        "[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lsWhere.Add( _
                        "[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If lsWhere.Count > 0 Then
                sSQL &= " WHERE " & Join(lsWhere.ToArray, " AND ")
            End If

            ' ORDER BY
            sSQL &= " ORDER BY " & CheckedOrderBy(strOrderBy)

            Dim cmdToExecute As SqlCommand = New SqlCommand(sSQL, scConnection, stTransaction)
            Try

                cmdToExecute.CommandTimeout = 15
                ' Each call needs fresh SqlParameter instances, as in GetDataTable.
                cmdToExecute.Parameters.AddRange(aspParams)

                Dim da As New SqlDataAdapter(cmdToExecute)
                Try

                    Dim dt As New clsDtTouchScreenKeyboard()
                    da.Fill(dt)
                    Return dt

                Finally
                    If Not da Is Nothing Then
                        CType(da, IDisposable).Dispose()
                    End If

                End Try

            Finally
                If Not cmdToExecute Is Nothing Then
                    CType(cmdToExecute, IDisposable).Dispose()
                End If

            End Try

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbTouchScreenKeyboard.GetDataTable: Error " & _
                "retrieving data from table ""TouchScreenKeyboard"": " & ex.Message, ex)
        End Try

        ' Should never get this far
    End Function

#End Region

#Region "GetAll methods"

#Region "GetDataSet methods"

    ''' <summary>
    ''' Retrieves all TouchScreenKeyboard records
    ''' </summary>
    ''' <param name="scConnection">
    ''' SqlConnection to use.
    ''' </param>
    ''' <param name="stTransaction">
    ''' SqlTransaction to use.
    ''' </param>
    ''' <returns>
    ''' clsDsTouchScreenKeyboard with data.
    ''' </returns>
    Friend Shared Function GetDataSet( _
     ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction _
    ) As clsDsTouchScreenKeyboard

        Try
            Dim sSQL As String = "" & _
                "SELECT [ID], [Name], [LastUpdated], [DBTimeStamp] FROM [TouchScreenKeyboard]"
            Dim cmdToExecute As SqlCommand = New SqlCommand(sSQL, scConnection, stTransaction)
            Try
                cmdToExecute.CommandTimeout = 15

                Dim da As New SqlDataAdapter(cmdToExecute)
                Try

                    Dim ds As New clsDsTouchScreenKeyboard()
                    ' The table name maps the rows into the typed dataset's TouchScreenKeyboard
                    ' table; without it Fill would add a separate table named "Table".
                    da.Fill(ds, "TouchScreenKeyboard")
                    Return ds

                Finally
                    If Not da Is Nothing Then
                        CType(da, IDisposable).Dispose()
                    End If

                End Try

            Finally
                If Not cmdToExecute Is Nothing Then
                    CType(cmdToExecute, IDisposable).Dispose()
                End If

            End Try

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbTouchScreenKeyboard.GetDataSet: Error " & _
                "retrieving data from table ""TouchScreenKeyboard"": " & ex.Message, ex)
        End Try

        ' Should never get this far
    End Function

    ''' <summary>
    ''' Retrieves all TouchScreenKeyboard records
    ''' </summary>
    ''' <param name="strOrderBy">Field to order by.</param>
    ''' <param name="scConnection">
    ''' SqlConnection to use.
    ''' </param>
    ''' <param name="stTransaction">
    ''' SqlTransaction to use.
    ''' </param>
    ''' <returns>
    ''' clsDsTouchScreenKeyboard with data.
    ''' </returns>
    Friend Shared Function GetDataSetSort( _
     ByVal strOrderBy As String, _
     ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction _
    ) As clsDsTouchScreenKeyboard

        Try
            Dim sSQL As String = "" & _
                "SELECT [ID], [Name], [LastUpdated], [DBTimeStamp] FROM [TouchScreenKeyboard] ORDER BY " & CheckedOrderBy(strOrderBy)
            Dim cmdToExecute As SqlCommand = New SqlCommand(sSQL, scConnection, stTransaction)
            Try
                cmdToExecute.CommandTimeout = 15

                Dim da As New SqlDataAdapter(cmdToExecute)
                Try

                    Dim ds As New clsDsTouchScreenKeyboard()
                    ' Rows go into the typed TouchScreenKeyboard table, in the order given by
                    ' strOrderBy.
                    da.Fill(ds, "TouchScreenKeyboard")
                    Return ds

                Finally
                    If Not da Is Nothing Then
                        CType(da, IDisposable).Dispose()
                    End If

                End Try

            Finally
                If Not cmdToExecute Is Nothing Then
                    CType(cmdToExecute, IDisposable).Dispose()
                End If

            End Try

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbTouchScreenKeyboard.GetDataSet: Error " & _
                "retrieving data from table ""TouchScreenKeyboard"": " & ex.Message, ex)
        End Try

        ' Should never get this far
    End Function

    ''' <summary>
    ''' Retrieves TouchScreenKeyboard records matching supplied parameters.
    ''' </summary>
    ''' <param name="scConnection">
    ''' SqlConnection to use.
    ''' </param>
    ''' <param name="stTransaction">
    ''' SqlTransaction to use.
    ''' </param>
    ''' <param name="aspParams">
    ''' Parameters used to filter data.
    ''' </param>
    ''' <returns>
    ''' clsDsTouchScreenKeyboard with data.
    ''' </returns>
    ''' <remarks>
    ''' The SqlParameter array is used to build the WHERE clause.
    ''' </remarks>
    Friend Shared Function GetDataSet( _
     ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, _
     ByVal ParamArray aspParams() As SqlParameter _
    ) As clsDsTouchScreenKeyboard

        Try

            Dim lsWhere As New List(Of String)

            Dim sSQL As String = "" & _
                "SELECT [ID], [Name], [LastUpdated], [DBTimeStamp] FROM [TouchScreenKeyboard]"

            ' Build WHERE clause
            For Each spParam As SqlParameter In aspParams
                ' The name after "@" must be a column name, as in GetDataTable.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. " & _
                        "Parameter: " & spParam.ParameterName)
                End If
                lsWhere.Add( _
                    "[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            ' An empty parameter array leaves no WHERE clause, so the dataset receives every row.
            If lsWhere.Count > 0 Then
                sSQL &= " WHERE " & Join(lsWhere.ToArray, " AND ")
            End If

            Dim cmdToExecute As SqlCommand = New SqlCommand(sSQL, scConnection, stTransaction)
            Try

                cmdToExecute.CommandTimeout = 15
                ' Each call needs fresh SqlParameter instances, as in GetDataTable.
                cmdToExecute.Parameters.AddRange(aspParams)

                Dim da As New SqlDataAdapter(cmdToExecute)
                Try

                    Dim ds As New clsDsTouchScreenKeyboard()
                    ' The table name maps the rows into the typed TouchScreenKeyboard table, as in
                    ' GetDataSet.
                    da.Fill(ds, "TouchScreenKeyboard")
                    Return ds

                Finally
                    If Not da Is Nothing Then
                        CType(da, IDisposable).Dispose()
                    End If

                End Try

            Finally
                If Not cmdToExecute Is Nothing Then
                    CType(cmdToExecute, IDisposable).Dispose()
                End If

            End Try

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbTouchScreenKeyboard.GetDataSet: Error " & _
                "retrieving data from table ""TouchScreenKeyboard"": " & ex.Message, ex)
        End Try

        ' Should never get this far
    End Function

    ''' <summary>
    ''' Gets multiple TouchScreenKeyboard records matching supplied parameters.  Sorts by strOrderBy.
    ''' </summary>
    ''' <param name="strOrderBy">Field to order by.</param>
    ''' <param name="scConnection">
    ''' SqlConnection to use
    ''' </param>
    ''' <param name="stTransaction">
    ''' SqlTransaction to use
    ''' </param>
    ''' <param name="aspParams">
    ''' Parameters used to filter data
    ''' </param>
    ''' <returns>
    ''' clsDsTouchScreenKeyboard with data
    ''' </returns>
    ''' <remarks>
    ''' The SqlParameter array is used to build the WHERE clause.
    ''' </remarks>
    Friend Shared Function GetDataSetSort( _
     ByVal strOrderBy As String, _
     ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, _
     ByVal ParamArray aspParams() As SqlParameter _
    ) As clsDsTouchScreenKeyboard

        Try
            Dim lsWhere As New List(Of String)

            Dim sSQL As String = "" & _
                "SELECT [ID], [Name], [LastUpdated], [DBTimeStamp] FROM [TouchScreenKeyboard]"

            ' Build WHERE clause
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. " & _
                        "Parameter: " & spParam.ParameterName)
                End If
                lsWhere.Add( _
                    "[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If lsWhere.Count > 0 Then
                sSQL &= " WHERE " & Join(lsWhere.ToArray, " AND ")
            End If

            ' ORDER BY
            sSQL &= " ORDER BY " & CheckedOrderBy(strOrderBy)
            Dim cmdToExecute As SqlCommand = New SqlCommand(sSQL, scConnection, stTransaction)
            Try

                cmdToExecute.CommandTimeout = 15
                ' Each call needs fresh SqlParameter instances, as in GetDataTable.
                cmdToExecute.Parameters.AddRange(aspParams)

                Dim da As New SqlDataAdapter(cmdToExecute)
                Try

                    Dim ds As New clsDsTouchScreenKeyboard()
                    da.Fill(ds, "TouchScreenKeyboard")
                    Return ds

                Finally
                    If Not da Is Nothing Then
                        CType(da, IDisposable).Dispose()
                    End If

                End Try

            Finally
                If Not cmdToExecute Is Nothing Then
                    CType(cmdToExecute, IDisposable).Dispose()
                End If

            End Try

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbTouchScreenKeyboard.GetDataSet: Error " & _
                "retrieving data from table ""TouchScreenKeyboard"": " & ex.Message, ex)
        End Try

        ' Should never get this far
    End Function

    ''' <summary>
    ''' Retrieves TouchScreenKeyboard records matching supplied parameters.  
    ''' </summary>
    ''' <param name="scConnection">
    ''' SqlConnection to use.
    ''' </param>
    ''' <param name="stTransaction">
    ''' SqlTransaction to use.
    ''' </param>
    ''' <param name="aspParams">
    ''' Parameters used to filter data.  If parameter is of type String, then the LIKE operator is used with
    ''' the parameter.  Otherwise, the = operator is used.
    ''' </param>
    ''' <returns>
    ''' clsDsTouchScreenKeyboard with data.
    ''' </returns>
    ''' <remarks>
    ''' The SqlParameter array is used to build the WHERE clause.
    ''' </remarks>
    Friend Shared Function GetDataSetLike( _
     ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, _
     ByVal ParamArray aspParams() As SqlParameter _
    ) As clsDsTouchScreenKeyboard

        Try

            Dim lsWhere As New List(Of String)

            Dim sSQL As String = "" & _
                "SELECT [ID], [Name], [LastUpdated], [DBTimeStamp] FROM [TouchScreenKeyboard]"

            ' Build WHERE clause
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. " & _
                        "Parameter: " & spParam.ParameterName)
                End If
                ' Only a String value uses LIKE, with any wildcards supplied by the caller; every
                ' other value, including DBNull, uses "=".
                If TypeOf spParam.Value Is String Then
                    lsWhere.Add( _
                        "[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lsWhere.Add( _
                        "[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If lsWhere.Count > 0 Then
                sSQL &= " WHERE " & Join(lsWhere.ToArray, " AND ")
            End If

            Dim cmdToExecute As SqlCommand = New SqlCommand(sSQL, scConnection, stTransaction)
            Try

                cmdToExecute.CommandTimeout = 15
                ' Each call needs fresh SqlParameter instances, as in GetDataTable.
                cmdToExecute.Parameters.AddRange(aspParams)
                Dim da As New SqlDataAdapter(cmdToExecute)
                Try

                    Dim ds As New clsDsTouchScreenKeyboard()
                    ' The table name maps the rows into the typed TouchScreenKeyboard table, as in
                    ' GetDataSet.
                    da.Fill(ds, "TouchScreenKeyboard")
                    Return ds

                Finally
                    If Not da Is Nothing Then
                        CType(da, IDisposable).Dispose()
                    End If

                End Try

            Finally
                If Not cmdToExecute Is Nothing Then
                    CType(cmdToExecute, IDisposable).Dispose()
                End If

            End Try

        Catch ex As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbTouchScreenKeyboard.GetDataSet: Error " & _
                "retrieving data from table ""TouchScreenKeyboard"": " & ex.Message, ex)
        End Try

        ' Should never get this far
    End Function

#End Region

#End Region

    ''' <summary>
    ''' Checks that an ORDER BY clause holds only column names, brackets, dots, commas and spaces.
    ''' </summary>
    Private Shared Function CheckedOrderBy(ByVal strOrderBy As String) As String
        ' Nothing or an empty string passes this check unchanged, so callers must still supply at
        ' least one column or the server rejects the bare ORDER BY. The pattern admits only
        ' letters, digits, underscore, brackets, dots, commas and whitespace, so "[Name] DESC, ID"
        ' passes while "ID;" or "Name--" fails.
        If strOrderBy IsNot Nothing AndAlso Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then
            ' Every caller calls this inside its outer Try, so this ArgumentException reaches them
            ' wrapped in an ApplicationException, with this one kept as the inner exception.
            Throw New ArgumentException("Invalid ORDER BY clause: " & strOrderBy)
        End If
        Return strOrderBy
    End Function

End Class
