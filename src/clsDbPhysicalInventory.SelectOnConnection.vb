Imports System.Data.SqlClient
Partial Friend NotInheritable Class clsDbPhysicalInventory

#Region " Op: SelectLike "

    ''' <summary>Get all Physical Inventories records from database</summary>
    ''' <param name="strOrderBy">SQL ORDER BY expression (without ORDER BY keywords), or Empty string for no sorting</param>
    ''' <param name="scConnection">SqlConnection object</param>
    ''' <param name="aspParams">SQL SELECT parameters in form @NAME [LIKE|=] value [, ...n]</param>
    ''' <returns>clsDtPhysicalInventory datatable containing records</returns>
    Friend Shared Function GetDataTableLikeSort( _
     ByVal strOrderBy As String, _
     ByVal scConnection As SqlConnection, _
     ByVal ParamArray aspParams As SqlParameter() _
    ) As clsDbPhysicalInventory.clsDtPhysicalInventory
        ' Builds one WHERE condition per parameter, joins them with AND, applies the optional
        ' sort and fills a typed table.
        Try
            Dim lstWhereConditions As New List(Of String)
            Dim CommandTextSelect As String = "SELECT [ID], [StoreID], [OpenTime], [CloseTime], [Status], [LastRefresh], [Description], [Code], [DBTimeStamp] FROM [PhysicalInventory]"

            ' If a caller passes Nothing explicitly instead of an array, this loop throws
            ' NullReferenceException, which the general Catch also wraps.
            For Each spParam As SqlParameter In aspParams
                ' The column name is the parameter name with '@' trimmed off, so "@StoreID"
                ' becomes "[StoreID]" and must name a column of PhysicalInventory.
                If Not spParam.ParameterName.StartsWith("@") Then
                    ' This is thrown inside the Try, so the caller receives it wrapped again
                    ' by the general Catch below, with this exception as InnerException.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                ' Build an array of equality conditions to insert into the WHERE clause, separated by AND.
                ' Each equality condition uses the same parameter name that was passed in.
                If TypeOf spParam.Value Is String Then
                    ' LIKE or = is chosen by the runtime type of Value, not by SqlDbType. Any
                    ' String value is matched with LIKE, so the caller supplies wildcards such
                    ' as % and _, and a string without them behaves as an exact comparison.
                    lstWhereConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    ' A Nothing or DBNull value lands here because TypeOf Nothing Is String is
                    ' False. Under the default ANSI_NULLS setting, "= NULL" matches no rows.
                    lstWhereConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            If lstWhereConditions.Count > 0 Then
                ' Parameters @StoreID = 3 and @Description = "Spring%" give "WHERE [StoreID] =
                ' @StoreID AND [Description] LIKE @Description". With no parameters the WHERE
                ' clause is left out and every row is returned.
                CommandTextSelect &= " WHERE " & Join(lstWhereConditions.ToArray, " AND ")
            End If

            ' Only sort if sort expressions have been passed in.
            If Trim(strOrderBy) <> "" Then
                ' strOrderBy is appended as given, so it must be a valid T-SQL expression over
                ' the selected columns; an invalid one fails only at execution and is reported
                ' through the Catch below. Trim of Nothing yields "", so Nothing also means no
                ' sorting.
                CommandTextSelect &= " ORDER BY " & strOrderBy
            End If

            Using scmCommand As New SqlCommand(CommandTextSelect, scConnection)
                ' Timeout is in seconds. A query running longer than 15 seconds raises a
                ' SqlException, which the Catch below wraps.
                scmCommand.CommandTimeout = 15
                ' A SqlParameter can belong to only one parameter collection, and disposing
                ' the command does not release it. Callers must therefore build fresh
                ' SqlParameter objects for every call rather than passing the same instances
                ' again.
                scmCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scmCommand)
                    Dim dt As New clsDtPhysicalInventory()
                    ' Fill opens the connection if it is closed and closes it again
                    ' afterwards, while an already open connection is left open. The
                    ' connection is never disposed here and stays owned by the caller. No
                    ' matching rows give an empty table, not Nothing.
                    Call sdaAdapter.Fill(dt)
                    Return dt
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            ' Skip logging
            Throw

        Catch ex As Exception
            ' Every failure except a thread abort is rethrown as ApplicationException with the
            ' original kept as InnerException, so a caller catching SqlException directly will
            ' not see it.
            Throw New ApplicationException("clsDbPhysicalInventory.GetDataTable: Error retrieving data from table ""PhysicalInventory"": " & ex.Message, ex)
        End Try
    End Function

#End Region
#Region " Op: Select "
    ''' <summary>Get a Physical Inventories record from database</summary>
    ''' <param name="scConnection">SqlConnection object</param>
    ''' <returns>clsDtPhysicalInventory datatable containing records</returns>
    Friend Shared Function GetDataTable( _
     ByVal scConnection As SqlConnection, _
     ByVal intID As Integer _
    ) As clsDbPhysicalInventory.clsDtPhysicalInventory
        ' Returns the rows whose ID equals intID in a typed table; an unknown ID gives an
        ' empty table.
        Try
            Dim CommandTextSelect As String = "SELECT [ID], [StoreID], [OpenTime], [CloseTime], [Status], [LastRefresh], [Description], [Code], [DBTimeStamp] FROM [PhysicalInventory] WHERE [ID] = @ID"

            Using scmCommand As New SqlCommand(CommandTextSelect, scConnection)
                scmCommand.CommandTimeout = 15
                ' AddWithValue infers SqlDbType.Int from the Integer argument.
                scmCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaAdapter As New SqlDataAdapter(scmCommand)
                    Dim dt As New clsDtPhysicalInventory()
                    Call sdaAdapter.Fill(dt)
                    Return dt
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            ' Skip logging
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbPhysicalInventory.GetDataTable: Error retrieving data from table ""PhysicalInventory"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>Get a Physical Inventories record from database</summary>
    ''' <param name="strOrderBy">SQL ORDER BY expression (without ORDER BY keywords), or Empty string for no sorting</param>
    ''' <param name="scConnection">SqlConnection object</param>
    ''' <returns>clsDtPhysicalInventory datatable containing records</returns>
    Friend Shared Function GetDataTableSort( _
     ByVal strOrderBy As String, _
     ByVal scConnection As SqlConnection, _
     ByVal intID As Integer _
    ) As clsDbPhysicalInventory.clsDtPhysicalInventory
        ' Same ID lookup as GetDataTable, with the optional sort added after the fixed WHERE
        ' clause.
        Try
            Dim CommandTextSelect As String = "SELECT [ID], [StoreID], [OpenTime], [CloseTime], [Status], [LastRefresh], [Description], [Code], [DBTimeStamp] FROM [PhysicalInventory] WHERE [ID] = @ID"

            ' Only sort if sort expressions have been passed in.
            If Trim(strOrderBy) <> "" Then
                ' ORDER BY must follow WHERE in T-SQL, which is why the sort is appended to
                ' the end of the statement.
                CommandTextSelect &= " ORDER BY " & strOrderBy
            End If

            Using scmCommand As New SqlCommand(CommandTextSelect, scConnection)
                scmCommand.CommandTimeout = 15
                scmCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaAdapter As New SqlDataAdapter(scmCommand)
                    Dim dt As New clsDtPhysicalInventory()
                    Call sdaAdapter.Fill(dt)
                    Return dt
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            ' Skip logging
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbPhysicalInventory.GetDataTable: Error retrieving data from table ""PhysicalInventory"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>Get all Physical Inventories records from database</summary>
    ''' <param name="scConnection">SqlConnection object</param>
    ''' <returns>clsDsPhysicalInventory dataset containing records</returns>
    Friend Shared Function GetDataSet( _
     ByVal scConnection As SqlConnection _
    ) As clsDsPhysicalInventory
        ' Returns every row of PhysicalInventory with no filter and no sort.
        Try
            Dim CommandTextSelect As String = "SELECT [ID], [StoreID], [OpenTime], [CloseTime], [Status], [LastRefresh], [Description], [Code], [DBTimeStamp] FROM [PhysicalInventory]"

            Using scmCommand As New SqlCommand(CommandTextSelect, scConnection)
                scmCommand.CommandTimeout = 15
                Using sdaAdapter As New SqlDataAdapter(scmCommand)
                    Dim ds As New clsDsPhysicalInventory()
                    ' Rows go into the dataset table named "PhysicalInventory". If the typed
                    ' dataset names its table differently, Fill adds a separate untyped table
                    ' instead of filling the typed one.
                    Call sdaAdapter.Fill(ds, "PhysicalInventory")
                    Return ds
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            ' Skip logging
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbPhysicalInventory.GetDataSet: Error retrieving data from table ""PhysicalInventory"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>Get all Physical Inventories records from database</summary>
    ''' <param name="strOrderBy">SQL ORDER BY expression (without ORDER BY keywords), or Empty string for no sorting</param>
    ''' <param name="scConnection">SqlConnection object</param>
    ''' <returns>clsDsPhysicalInventory dataset containing records</returns>
    Friend Shared Function GetDataSetSort( _
     ByVal strOrderBy As String, _
     ByVal scConnection As SqlConnection _
    ) As clsDsPhysicalInventory
        ' Returns every row, sorted by strOrderBy only when it is not blank.
        Try
            Dim CommandTextSelect As String = "SELECT [ID], [StoreID], [OpenTime], [CloseTime], [Status], [LastRefresh], [Description], [Code], [DBTimeStamp] FROM [PhysicalInventory]"

            ' Only sort if sort expressions have been passed in.
            If Trim(strOrderBy) <> "" Then
                CommandTextSelect &= " ORDER BY " & strOrderBy
            End If

            Using scmCommand As New SqlCommand(CommandTextSelect, scConnection)
                scmCommand.CommandTimeout = 15
                Using sdaAdapter As New SqlDataAdapter(scmCommand)
                    Dim ds As New clsDsPhysicalInventory()
                    Call sdaAdapter.Fill(ds, "PhysicalInventory")
                    Return ds
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            ' Skip logging
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbPhysicalInventory.GetDataSet: Error retrieving data from table ""PhysicalInventory"": " & ex.Message, ex)
        End Try
    End Function


    ''' <summary>Get all Physical Inventories records from database</summary>
    ''' <param name="scConnection">SqlConnection object</param>
    ''' <param name="aspParams">SQL SELECT parameters in form @NAME = value [, ...n]</param>
    ''' <returns>clsDsPhysicalInventory dataset containing records</returns>
    Friend Shared Function GetDataSet( _
        ByVal scConnection As SqlConnection, _
        ByVal ParamArray aspParams As SqlParameter() _
    ) As clsDsPhysicalInventory
        ' Equality-only filter: every parameter, string or not, is compared with =, so % or _
        ' in a string value is matched literally. An empty parameter list returns every row.
        Try
            Dim lstWhereConditions As New List(Of String)
            Dim CommandTextSelect As String = "SELECT [ID], [StoreID], [OpenTime], [CloseTime], [Status], [LastRefresh], [Description], [Code], [DBTimeStamp] FROM [PhysicalInventory]"

            ' The column name comes from the parameter name with '@' trimmed, so each name
            ' must match a column of PhysicalInventory.
            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                ' Build an array of equality conditions to insert into the WHERE clause, separated by AND.
                ' Each equality condition uses the same parameter name that was passed in.
                lstWhereConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            If lstWhereConditions.Count > 0 Then
                CommandTextSelect &= " WHERE " & Join(lstWhereConditions.ToArray, " AND ")
            End If

            Using scmCommand As New SqlCommand(CommandTextSelect, scConnection)
                scmCommand.CommandTimeout = 15
                ' These SqlParameter objects now belong to this command's collection and
                ' cannot be passed to another call.
                scmCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scmCommand)
                    Dim ds As New clsDsPhysicalInventory()
                    Call sdaAdapter.Fill(ds, "PhysicalInventory")
                    Return ds
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            ' Skip logging
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbPhysicalInventory.GetDataSet: Error retrieving data from table ""PhysicalInventory"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>Get all Physical Inventories records from database</summary>
    ''' <param name="strOrderBy">SQL ORDER BY expression (without ORDER BY keywords), or Empty string for no sorting</param>
    ''' <param name="scConnection">SqlConnection object</param>
    ''' <returns>clsDsPhysicalInventory dataset containing records</returns>
    Friend Shared Function GetDataSetSort( _
     ByVal strOrderBy As String, _
     ByVal scConnection As SqlConnection, _
        ByVal ParamArray aspParams As SqlParameter() _
    ) As clsDsPhysicalInventory
        ' Same equality-only filter as GetDataSet with parameters, followed by the optional
        ' sort.
        Try
            Dim lstWhereConditions As New List(Of String)
            Dim CommandTextSelect As String = "SELECT [ID], [StoreID], [OpenTime], [CloseTime], [Status], [LastRefresh], [Description], [Code], [DBTimeStamp] FROM [PhysicalInventory]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                ' Build an array of equality conditions to insert into the WHERE clause, separated by AND.
                ' Each equality condition uses the same parameter name that was passed in.
                lstWhereConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            If lstWhereConditions.Count > 0 Then
                CommandTextSelect &= " WHERE " & Join(lstWhereConditions.ToArray, " AND ")
            End If

            ' Only sort if sort expressions have been passed in.
            If Trim(strOrderBy) <> "" Then
                ' The sort is appended only after the WHERE clause because T-SQL requires
                ' ORDER BY to come last.
                CommandTextSelect &= " ORDER BY " & strOrderBy
            End If

            Using scmCommand As New SqlCommand(CommandTextSelect, scConnection)
                scmCommand.CommandTimeout = 15
                ' These SqlParameter objects now belong to this command's collection and
                ' cannot be passed to another call.
                scmCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scmCommand)
                    Dim ds As New clsDsPhysicalInventory()
                    Call sdaAdapter.Fill(ds, "PhysicalInventory")
                    Return ds
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            ' Skip logging
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbPhysicalInventory.GetDataSet: Error retrieving data from table ""PhysicalInventory"": " & ex.Message, ex)
        End Try
    End Function

#End Region
#Region " Op: SelectLike "

    ''' <summary>Get all Physical Inventories records from database</summary>
    ''' <param name="scConnection">SqlConnection object</param>
    ''' <param name="aspParams">SQL SELECT parameters in form @NAME [LIKE|=] value [, ...n]</param>
    ''' <returns>clsDsPhysicalInventory dataset containing records</returns>
    Friend Shared Function GetDataSetLike( _
        ByVal scConnection As SqlConnection, _
        ByVal ParamArray aspParams As SqlParameter() _
    ) As clsDsPhysicalInventory
        ' Dataset form of the LIKE filter without sorting: String values use LIKE and all
        ' others use =.
        Try
            Dim lstWhereConditions As New List(Of String)
            Dim CommandTextSelect As String = "SELECT [ID], [StoreID], [OpenTime], [CloseTime], [Status], [LastRefresh], [Description], [Code], [DBTimeStamp] FROM [PhysicalInventory]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                ' Build an array of equality conditions to insert into the WHERE clause, separated by AND.
                ' Each equality condition uses the same parameter name that was passed in.
                If TypeOf spParam.Value Is String Then
                    lstWhereConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstWhereConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            If lstWhereConditions.Count > 0 Then
                CommandTextSelect &= " WHERE " & Join(lstWhereConditions.ToArray, " AND ")
            End If

            Using scmCommand As New SqlCommand(CommandTextSelect, scConnection)
                scmCommand.CommandTimeout = 15
                ' As in GetDataTableLikeSort, these SqlParameter objects cannot be reused in
                ' another call once added here.
                scmCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scmCommand)
                    Dim ds As New clsDsPhysicalInventory()
                    Call sdaAdapter.Fill(ds, "PhysicalInventory")
                    Return ds
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            ' Skip logging
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbPhysicalInventory.GetDataSet: Error retrieving data from table ""PhysicalInventory"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>Get all Physical Inventories records from database</summary>
    ''' <param name="strOrderBy">SQL ORDER BY expression (without ORDER BY keywords), or Empty string for no sorting</param>
    ''' <param name="scConnection">SqlConnection object</param>
    ''' <param name="aspParams">SQL SELECT parameters in form @NAME [LIKE|=] value [, ...n]</param>
    ''' <returns>clsDsPhysicalInventory dataset containing records</returns>
    Friend Shared Function GetDataSetLikeSort( _
     ByVal strOrderBy As String, _
     ByVal scConnection As SqlConnection, _
        ByVal ParamArray aspParams As SqlParameter() _
    ) As clsDsPhysicalInventory
        ' Dataset form of GetDataTableLikeSort: String values use LIKE and all others use =,
        ' then the optional sort is applied.
        Try
            Dim lstWhereConditions As New List(Of String)
            Dim CommandTextSelect As String = "SELECT [ID], [StoreID], [OpenTime], [CloseTime], [Status], [LastRefresh], [Description], [Code], [DBTimeStamp] FROM [PhysicalInventory]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                ' Build an array of equality conditions to insert into the WHERE clause, separated by AND.
                ' Each equality condition uses the same parameter name that was passed in.
                If TypeOf spParam.Value Is String Then
                    lstWhereConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstWhereConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            If lstWhereConditions.Count > 0 Then
                CommandTextSelect &= " WHERE " & Join(lstWhereConditions.ToArray, " AND ")
            End If

            ' Only sort if sort expressions have been passed in.
            If Trim(strOrderBy) <> "" Then
                ' Appended after the WHERE clause, since ORDER BY must come last in the
                ' statement.
                CommandTextSelect &= " ORDER BY " & strOrderBy
            End If

            Using scmCommand As New SqlCommand(CommandTextSelect, scConnection)
                scmCommand.CommandTimeout = 15
                ' These SqlParameter objects now belong to this command's collection and
                ' cannot be passed to another call.
                scmCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scmCommand)
                    Dim ds As New clsDsPhysicalInventory()
                    Call sdaAdapter.Fill(ds, "PhysicalInventory")
                    Return ds
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            ' Skip logging
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbPhysicalInventory.GetDataSet: Error retrieving data from table ""PhysicalInventory"": " & ex.Message, ex)
        End Try
    End Function

#End Region
#Region " DataSet Helpers "
    ''' <summary>Get a Physical Inventories record from database</summary>
    ''' <param name="scConnection">SqlConnection object</param>
    ''' <returns>clsDsPhysicalInventory dataset containing records</returns>
    Friend Shared Function GetDataSet( _
     ByVal scConnection As SqlConnection, _
     ByVal intID As Integer _
    ) As clsDsPhysicalInventory
        ' Dataset holding the rows whose ID equals intID; an unknown ID gives an empty dataset
        ' table.
        Try
            Dim CommandTextSelect As String = "SELECT [ID], [StoreID], [OpenTime], [CloseTime], [Status], [LastRefresh], [Description], [Code], [DBTimeStamp] FROM [PhysicalInventory] WHERE [ID] = @ID"

            Using scmCommand As New SqlCommand(CommandTextSelect, scConnection)
                scmCommand.CommandTimeout = 15
                scmCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaAdapter As New SqlDataAdapter(scmCommand)
                    Dim ds As New clsDsPhysicalInventory()
                    Call sdaAdapter.Fill(ds, "PhysicalInventory")
                    Return ds
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            ' Skip logging
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbPhysicalInventory.GetDataSet: Error retrieving data from table ""PhysicalInventory"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>Get a Physical Inventories record from database</summary>
    ''' <param name="strOrderBy">SQL ORDER BY expression (without ORDER BY keywords), or Empty string for no sorting</param>
    ''' <param name="scConnection">SqlConnection object</param>
    ''' <returns>clsDsPhysicalInventory dataset containing records</returns>
    Friend Shared Function GetDataSetSort( _
     ByVal strOrderBy As String, _
     ByVal scConnection As SqlConnection, _
     ByVal intID As Integer _
    ) As clsDsPhysicalInventory
        ' ID lookup in dataset form with the optional sort appended after the WHERE clause.
        Try
            Dim CommandTextSelect As String = "SELECT [ID], [StoreID], [OpenTime], [CloseTime], [Status], [LastRefresh], [Description], [Code], [DBTimeStamp] FROM [PhysicalInventory] WHERE [ID] = @ID"

            ' Only sort if sort expressions have been passed in.
            If Trim(strOrderBy) <> "" Then
                CommandTextSelect &= " ORDER BY " & strOrderBy
            End If

            Using scmCommand As New SqlCommand(CommandTextSelect, scConnection)
                scmCommand.CommandTimeout = 15
                scmCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaAdapter As New SqlDataAdapter(scmCommand)
                    Dim ds As New clsDsPhysicalInventory()
                    Call sdaAdapter.Fill(ds, "PhysicalInventory")
                    Return ds
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            ' Skip logging
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbPhysicalInventory.GetDataSet: Error retrieving data from table ""PhysicalInventory"": " & ex.Message, ex)
        End Try
    End Function
    ''' <summary>Get a Physical Inventories record from database</summary>
    ''' <param name="scConnection">SqlConnection object</param>
    ''' <returns>clsDsPhysicalInventory dataset containing records</returns>
    Friend Shared Function GetRecord( _
     ByVal scConnection As SqlConnection, _
     ByVal intID As Integer _
    ) As clsDsPhysicalInventory
        ' Runs the same query as GetDataSet(scConnection, intID) and returns the same result;
        ' only the method name in the error message differs.
        Try
            Dim CommandTextSelect As String = "SELECT [ID], [StoreID], [OpenTime], [CloseTime], [Status], [LastRefresh], [Description], [Code], [DBTimeStamp] FROM [PhysicalInventory] WHERE [ID] = @ID"

            Using scmCommand As New SqlCommand(CommandTextSelect, scConnection)
                scmCommand.CommandTimeout = 15
                scmCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaAdapter As New SqlDataAdapter(scmCommand)
                    Dim ds As New clsDsPhysicalInventory()
                    Call sdaAdapter.Fill(ds, "PhysicalInventory")
                    Return ds
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            ' Skip logging
            Throw

        Catch ex As Exception
            Throw New ApplicationException("clsDbPhysicalInventory.GetRecord: Error retrieving data from table ""PhysicalInventory"": " & ex.Message, ex)
        End Try
    End Function
    ''' <summary>Get PhysicalInventory record from database</summary>
    ''' <param name="scConnection">SqlConnection object</param>
    ''' <returns>clsDsPhysicalInventory dataset containing records</returns>
    Friend Shared Function GetRecord( _
        ByVal scConnection As SqlConnection, _
        ByVal ParamArray aspParams As SqlParameter() _
    ) As clsDsPhysicalInventory
        ' Equality-only filter like GetDataSet(scConnection, aspParams). An empty parameter
        ' list returns every row, not a single record.
        Try
            Dim lstWhereConditions As New List(Of String)
            Dim CommandTextSelect As String = "SELECT [ID], [StoreID], [OpenTime], [CloseTime], [Status], [LastRefresh], [Description], [Code], [DBTimeStamp] FROM [PhysicalInventory]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                ' Build an array of equality conditions to insert into the WHERE clause, separated by AND.
                ' Each equality condition uses the same parameter name that was passed in.
                lstWhereConditions.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            If lstWhereConditions.Count > 0 Then
                CommandTextSelect &= " WHERE " & Join(lstWhereConditions.ToArray, " AND ")
            End If

            Using scmCommand As New SqlCommand(CommandTextSelect, scConnection)
                scmCommand.CommandTimeout = 15
                ' These SqlParameter objects now belong to this command's collection and
                ' cannot be passed to another call.
                scmCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlDataAdapter(scmCommand)
                    Dim ds As New clsDsPhysicalInventory()
                    Call sdaAdapter.Fill(ds, "PhysicalInventory")
                    Return ds
                End Using
            End Using
        Catch ex As System.Threading.ThreadAbortException
            ' Skip logging
            Throw

        Catch ex As Exception
            ' The original exception is kept as InnerException; a thread abort bypasses this
            ' wrapping through the Catch above.
            Throw New ApplicationException("clsDbPhysicalInventory.GetRecord: Error retrieving data from table ""PhysicalInventory"": " & ex.Message, ex)
        End Try
    End Function

#End Region
End Class
