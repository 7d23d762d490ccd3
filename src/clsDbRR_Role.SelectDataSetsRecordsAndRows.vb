' Builds SELECT queries over the RR_Role table and loads the results into the typed dataset
' clsDsRR_Role or into a single typed row clsDrRR_Role. Every query reads the same fixed column
' list. Filters are built from the names of the SqlParameter objects passed in, and sort text is
' checked by CheckOrderBy before it is joined into the SQL. The dataset methods open their own
' connection from Settings.RmsConnectionString, while the GetDataRow overloads run on a connection
' the caller supplies. Failures reach callers as an ApplicationException with the original error
' inside, except ThreadAbortException, which is rethrown as is.
#Region "Imports statements"

Option Explicit On
Option Infer Off
Option Strict On

Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

#End Region

Partial Friend NotInheritable Class clsDbRR_Role

#Region "Methods - Get Data"

    ''' <summary>
    ''' Returns a typed dataset of all Roles in database
    ''' </summary>
    ''' <returns>clsDsRR_Role</returns>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsRR_Role

        ' Returns every row of RR_Role, ordered by the caller's sort text, as a new clsDsRR_Role
        ' whose RR_Role table may hold zero rows.
        Dim strSQL As String                        ' SQL to execute
        Dim scConnection As SqlConnection           ' SQL connection
        Dim scCommand As SqlCommand                 ' SQL command
        Dim sdaAdapter As SqlDataAdapter            ' SQL data adapter

        ' The sort check also runs inside this Try, so a rejected sort reaches the caller as the
        ' wrapped ApplicationException from the Catch below, with the check's own message as
        ' InnerException.
        Try

            ' Create the SQL statement, connection and command
            CheckOrderBy(strOrderBy)
            ' strOrderBy is joined into the SQL unquoted, which is why CheckOrderBy must run
            ' before this line. For example, "[RoleName] DESC" yields "... FROM [RR_Role] ORDER BY
            ' [RoleName] DESC".
            strSQL = "SELECT [ID], [HQID], [ProductNumber], [RoleName], [Privileges], [Deleted], " _
                & "[LastUpdated], [DBTimeStamp] " _
                & "FROM [RR_Role] " _
                & "ORDER BY " & strOrderBy
            ' Each call gets a fresh connection from the settings connection string. The nested
            ' Using blocks dispose the adapter, command and connection in reverse order, even when
            ' Open or Fill throws.
            scConnection = New SqlConnection(Settings.RmsConnectionString)
            Using scConnection
                scConnection.Open()
                scCommand = New SqlCommand(strSQL, scConnection)
                Using scCommand

                    ' Configure command
                    scCommand.CommandTimeout = 15

                    ' Fill dataset
                    sdaAdapter = New SqlDataAdapter(scCommand)
                    Using sdaAdapter
                        GetDataSetSort = New clsDsRR_Role
                        ' The table name passed here decides which table in the dataset receives
                        ' the rows. Fill creates a new table if the dataset has none by that name.
                        sdaAdapter.Fill(GetDataSetSort, "RR_Role")
                    End Using

                End Using
                ' End Using disposes the connection after this Close. It also covers the exception
                ' path, which skips this line.
                scConnection.Close()
            End Using

        Catch threadEx As Threading.ThreadAbortException
            ' Rethrowing here keeps the ThreadAbortException out of the general handler below, so
            ' callers see its own type rather than an ApplicationException.
            Throw

        Catch ex As Exception
            ' ex is kept as InnerException, so the SqlException number and details stay available
            ' under the table-specific message.
            Throw New ApplicationException( _
                "clsDbRR_Role.GetDataSet: Error retrieving data from table " _
                & """" & "RR_Role" & """: " & ex.Message, ex)

        End Try

    End Function 'GetDataSetSort

    ''' <summary>
    ''' Returns the rows of RR_Role that match every given parameter by equality. Each parameter's
    ''' name, without its leading '@', must be a column name of RR_Role. With no parameters the SQL
    ''' has no WHERE and returns the whole table.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal ParamArray aspParams() As SqlParameter) As clsDsRR_Role

        ' Holds one condition per parameter. They are joined with AND, so a row is returned only
        ' if all of them hold.
        Dim lstWhere As New List(Of String)     ' Generate the where statement and sort statement
        Dim strSQL As String                    ' SQL to execute
        Dim scConnection As SqlConnection       ' SQL connection
        Dim scCommand As SqlCommand             ' SQL command
        Dim sdaAdapter As SqlDataAdapter        ' SQL data adapter

        Try

            ' Create the SQL statement, connection and command
            strSQL = "SELECT [ID], [HQID], [ProductNumber], [RoleName], [Privileges], [Deleted], " _
                & "[LastUpdated], [DBTimeStamp] " _
                & "FROM [RR_Role]"
            ' The '@' check runs before any SQL is sent. Because it throws inside the Try, the
            ' caller receives it wrapped in the second ApplicationException from the Catch.
            For Each paramData As SqlParameter In aspParams
                If Not paramData.ParameterName.StartsWith("@") Then _
                    Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " _
                        & paramData.ParameterName)
                ' The parameter name serves as both column and placeholder. For example, @HQID
                ' gives "[HQID] = @HQID". A parameter whose Value is DBNull.Value compares with
                ' '=' and so matches no row under the default ANSI_NULLS setting.
                lstWhere.Add("[" & paramData.ParameterName.Trim(CChar("@")) _
                    & "] = " & paramData.ParameterName)
            Next 'paramData
            ' For example, @HQID and @Deleted become " WHERE [HQID] = @HQID AND [Deleted] =
            ' @Deleted". An empty list leaves the statement unfiltered.
            If lstWhere.Count > 0 Then _
                strSQL += " WHERE " & Join(lstWhere.ToArray, " AND ")
            scConnection = New SqlConnection(Settings.RmsConnectionString)
            Using scConnection
                scConnection.Open()
                scCommand = New SqlCommand(strSQL, scConnection)
                Using scCommand

                    ' Configure command and add parameters
                    scCommand.CommandTimeout = 15
                    ' The same objects that named the placeholders are attached here, so the SQL
                    ' text and the parameter collection agree. SqlClient rejects a SqlParameter
                    ' that is already held by another command's collection, so callers need fresh
                    ' parameter objects for each call.
                    scCommand.Parameters.AddRange(aspParams)

                    ' Fill dataset
                    sdaAdapter = New SqlDataAdapter(scCommand)
                    Using sdaAdapter
                        ' A new dataset is created on each call. A filter that matches nothing
                        ' returns it with an empty table rather than Nothing.
                        GetDataSet = New clsDsRR_Role
                        sdaAdapter.Fill(GetDataSet, "RR_Role")
                    End Using

                End Using
                scConnection.Close()
            End Using

        Catch threadEx As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbRR_Role.GetDataSet: Error retrieving data from table " _
                & """" & "RR_Role" & """: " & ex.Message, ex)

        End Try

    End Function 'GetDataSet

    ''' <summary>
    ''' Combines the equality filter of the ParamArray GetDataSet with a checked sort. The sort is
    ''' validated before the parameters are looked at, so a bad sort throws even when the parameters
    ''' are valid.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
    ByVal ParamArray aspParams() As SqlParameter) As clsDsRR_Role

        Dim lstWhere As New List(Of String)     ' Generate the where statement and sort statement
        Dim strSQL As String                    ' SQL to execute
        Dim scConnection As SqlConnection       ' SQL connection
        Dim scCommand As SqlCommand             ' SQL command
        Dim sdaAdapter As SqlDataAdapter        ' SQL data adapter

        Try

            ' Create the SQL statement, connection and command
            CheckOrderBy(strOrderBy)
            strSQL = "SELECT [ID], [HQID], [ProductNumber], [RoleName], [Privileges], [Deleted], " _
                & "[LastUpdated], [DBTimeStamp] " _
                & "FROM [RR_Role]"
            For Each paramData As SqlParameter In aspParams
                If Not paramData.ParameterName.StartsWith("@") Then _
                    Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " _
                        & paramData.ParameterName)
                lstWhere.Add("[" & paramData.ParameterName.Trim(CChar("@")) _
                    & "] = " & paramData.ParameterName)
            Next 'paramData
            If lstWhere.Count > 0 Then _
                strSQL += " WHERE " & Join(lstWhere.ToArray, " AND ")
            ' ORDER BY has to follow the optional WHERE. With no parameters the statement ends
            ' "... FROM [RR_Role] ORDER BY <sort>".
            strSQL += " ORDER BY " & strOrderBy
            scConnection = New SqlConnection(Settings.RmsConnectionString)
            Using scConnection
                scConnection.Open()
                scCommand = New SqlCommand(strSQL, scConnection)
                Using scCommand

                    ' Configure command and add parameters
                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.AddRange(aspParams)

                    ' Fill dataset
                    sdaAdapter = New SqlDataAdapter(scCommand)
                    Using sdaAdapter
                        GetDataSetSort = New clsDsRR_Role
                        sdaAdapter.Fill(GetDataSetSort, "RR_Role")
                    End Using

                End Using
                scConnection.Close()
            End Using

        Catch threadEx As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbRR_Role.GetDataSet: Error retrieving data from table " _
                & """" & "RR_Role" & """: " & ex.Message, ex)

        End Try

    End Function 'GetDataSetSort

    ''' <summary>
    ''' Works like the equality filter, except that a parameter whose value is a String is matched
    ''' with LIKE, so its value may carry % and _ wildcards. Every other value, including Nothing
    ''' and DBNull, still uses '='.
    ''' </summary>
    Friend Shared Function GetDataSetLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsRR_Role

        Dim lstWhere As New List(Of String)     ' Generate the where statement and sort statement
        Dim strSQL As String                    ' SQL to execute
        Dim scConnection As SqlConnection       ' SQL connection
        Dim scCommand As SqlCommand             ' SQL command
        Dim sdaAdapter As SqlDataAdapter        ' SQL data adapter

        Try

            ' Create the SQL statement, connection and command
            strSQL = "SELECT [ID], [HQID], [ProductNumber], [RoleName], [Privileges], [Deleted], " _
                & "[LastUpdated], [DBTimeStamp] " _
                & "FROM [RR_Role]"
            For Each paramData As SqlParameter In aspParams
                If Not paramData.ParameterName.StartsWith("@") Then _
                    Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " _
                        & paramData.ParameterName)
                ' The operator is chosen for each parameter from the runtime type of its value.
                ' For example, @RoleName = "Man%" and @Deleted = False give "[RoleName] LIKE
                ' @RoleName AND [Deleted] = @Deleted", which returns undeleted roles whose name
                ' starts with "Man". A string without wildcards makes LIKE compare the whole
                ' value.
                If TypeOf paramData.Value Is String Then
                    lstWhere.Add("[" & paramData.ParameterName.Trim(CChar("@")) _
                        & "] LIKE " & paramData.ParameterName)
                Else
                    lstWhere.Add("[" & paramData.ParameterName.Trim(CChar("@")) _
                        & "] = " & paramData.ParameterName)
                End If
            Next 'paramData
            If lstWhere.Count > 0 Then _
                strSQL += " WHERE " & Join(lstWhere.ToArray, " AND ")
            scConnection = New SqlConnection(Settings.RmsConnectionString)
            Using scConnection
                scConnection.Open()
                scCommand = New SqlCommand(strSQL, scConnection)
                Using scCommand

                    ' Configure command and add parameters
                    scCommand.CommandTimeout = 15
                    ' The LIKE pattern travels as the parameter value rather than as SQL text, so
                    ' quotes inside a search string do not alter the statement.
                    scCommand.Parameters.AddRange(aspParams)

                    ' Fill dataset
                    sdaAdapter = New SqlDataAdapter(scCommand)
                    Using sdaAdapter
                        GetDataSetLike = New clsDsRR_Role
                        sdaAdapter.Fill(GetDataSetLike, "RR_Role")
                    End Using

                End Using
                scConnection.Close()
            End Using

        Catch threadEx As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbRR_Role.GetDataSet: Error retrieving data from table " _
                & """" & "RR_Role" & """: " & ex.Message, ex)

        End Try

    End Function 'GetDataSetLike

    ''' <summary>
    ''' Uses the same LIKE/equality filter as GetDataSetLike, plus the sort check and ORDER BY of
    ''' GetDataSetSort, which are added after the WHERE.
    ''' </summary>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, _
    ByVal ParamArray aspParams() As SqlParameter) As clsDsRR_Role

        Dim lstWhere As New List(Of String)     ' Generate the where statement and sort statement
        Dim strSQL As String                    ' SQL to execute
        Dim scConnection As SqlConnection       ' SQL connection
        Dim scCommand As SqlCommand             ' SQL command
        Dim sdaAdapter As SqlDataAdapter        ' SQL data adapter

        Try

            ' Create the SQL statement, connection and command
            CheckOrderBy(strOrderBy)
            strSQL = "SELECT [ID], [HQID], [ProductNumber], [RoleName], [Privileges], [Deleted], " _
                & "[LastUpdated], [DBTimeStamp] " _
                & "FROM [RR_Role]"
            For Each paramData As SqlParameter In aspParams
                If Not paramData.ParameterName.StartsWith("@") Then _
                    Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " _
                        & paramData.ParameterName)
                If TypeOf paramData.Value Is String Then
                    lstWhere.Add("[" & paramData.ParameterName.Trim(CChar("@")) _
                        & "] LIKE " & paramData.ParameterName)
                Else
                    lstWhere.Add("[" & paramData.ParameterName.Trim(CChar("@")) _
                        & "] = " & paramData.ParameterName)
                End If
            Next 'paramData
            If lstWhere.Count > 0 Then _
                strSQL += " WHERE " & Join(lstWhere.ToArray, " AND ")
            ' Appended last so that it follows the WHERE clause. For example, the filter above
            ' sorted by "[RoleName]" ends "... AND [Deleted] = @Deleted ORDER BY [RoleName]".
            strSQL += " ORDER BY " & strOrderBy
            scConnection = New SqlConnection(Settings.RmsConnectionString)
            Using scConnection
                scConnection.Open()
                scCommand = New SqlCommand(strSQL, scConnection)
                Using scCommand

                    ' Configure command and add parameters
                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.AddRange(aspParams)

                    ' Fill dataset
                    sdaAdapter = New SqlDataAdapter(scCommand)
                    Using sdaAdapter
                        GetDataSetLikeSort = New clsDsRR_Role
                        sdaAdapter.Fill(GetDataSetLikeSort, "RR_Role")
                    End Using

                End Using
                scConnection.Close()
            End Using

        Catch threadEx As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbRR_Role.GetDataSet: Error retrieving data from table " _
                & """" & "RR_Role" & """: " & ex.Message, ex)

        End Try

    End Function 'GetDataSetLikeSort

    ''' <summary>
    ''' Returns a typed dataset containing a single role from the database
    ''' </summary>
    ''' <returns>clsDsRR_Role</returns>
    Friend Shared Function GetDataSet(ByVal intID As Integer) As clsDsRR_Role

        ' Loads the rows whose ID equals intID. When none exists, the returned dataset holds an
        ' empty RR_Role table.
        Dim strSQL As String            ' SQL
        Dim scConnection As SqlConnection ' SQL connection
        Dim scCommand As SqlCommand     ' SQL command
        Dim sdaAdapter As SqlDataAdapter ' Data adapter

        Try

            ' Create the SQL statement, connection and command
            strSQL = "SELECT [ID], [HQID], [ProductNumber], [RoleName], [Privileges], [Deleted], " _
                & "[LastUpdated], [DBTimeStamp] " _
                & "FROM [RR_Role] " _
                & "WHERE [ID] = @ID"
            scConnection = New SqlConnection(Settings.RmsConnectionString)
            Using scConnection
                scConnection.Open()
                scCommand = New SqlCommand(strSQL, scConnection)
                Using scCommand

                    ' Configure command and add parameters
                    scCommand.CommandTimeout = 15
                    ' AddWithValue takes the SQL type from the Integer argument, so @ID is sent as
                    ' an int. The name must match the placeholder in the SQL text.
                    scCommand.Parameters.AddWithValue("@ID", intID)

                    ' Fill dataset
                    sdaAdapter = New SqlDataAdapter(scCommand)
                    Using sdaAdapter
                        GetDataSet = New clsDsRR_Role
                        sdaAdapter.Fill(GetDataSet, "RR_Role")
                    End Using

                End Using
                scConnection.Close()
            End Using

        Catch threadEx As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbRR_Role.GetDataSet: Error retrieving data from table " _
                & """" & "RR_Role" & """: " & ex.Message, ex)

        End Try

    End Function 'GetDataSet

    ''' <summary>
    ''' Returns a typed dataset of role by ID
    ''' </summary>
    ''' <returns>clsDsRR_Role</returns>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
    ByVal intID As Integer) As clsDsRR_Role

        ' The sort still has to pass CheckOrderBy even though the filter is a single ID. The ORDER
        ' BY only affects results when more than one row shares that ID.
        Dim strSQL As String            ' SQL to execute
        Dim scConnection As SqlConnection ' SQL connection
        Dim scCommand As SqlCommand     ' SQL command
        Dim sdaAdapter As SqlDataAdapter ' Data adapter

        Try

            ' Create the SQL statement, connection and command
            CheckOrderBy(strOrderBy)
            ' Here ORDER BY is written straight after the fixed WHERE, for example "... WHERE [ID]
            ' = @ID ORDER BY [LastUpdated] DESC".
            strSQL = "SELECT [ID], [HQID], [ProductNumber], [RoleName], [Privileges], [Deleted], " _
                & "[LastUpdated], [DBTimeStamp] " _
                & "FROM [RR_Role] " _
                & "WHERE [ID] = @ID ORDER BY " & strOrderBy
            scConnection = New SqlConnection(Settings.RmsConnectionString)
            Using scConnection
                scConnection.Open()
                scCommand = New SqlCommand(strSQL, scConnection)
                Using scCommand

                    ' Configure command and add parameters
                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.AddWithValue("@ID", intID)

                    ' Fill dataset
                    sdaAdapter = New SqlDataAdapter(scCommand)
                    Using sdaAdapter
                        GetDataSetSort = New clsDsRR_Role
                        sdaAdapter.Fill(GetDataSetSort, "RR_Role")
                    End Using

                End Using
                scConnection.Close()
            End Using

        Catch threadEx As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbRR_Role.GetDataSet: Error retrieving data from table " _
                & """" & "RR_Role" & """: " & ex.Message, ex)

        End Try

    End Function 'GetDataSetSort

    ''' <summary>
    ''' Returns the role record for a given ID
    ''' </summary>
    ''' <returns>clsDsRR_Role</returns>
    Friend Shared Function GetRecord(ByVal intID As Integer) As clsDsRR_Role

        ' Runs the same query as GetDataSet(Integer) and returns a whole dataset, not a single
        ' row. Its errors carry the GetRecord prefix in their message.
        Dim strSQL As String            ' SQL to execute
        Dim scConnection As SqlConnection ' SQL connection
        Dim scCommand As SqlCommand     ' SQL command
        Dim sdaAdapter As SqlDataAdapter ' Data adapter

        Try

            ' Create the SQL statement, connection and command
            strSQL = "SELECT [ID], [HQID], [ProductNumber], [RoleName], [Privileges], [Deleted], " _
                & "[LastUpdated], [DBTimeStamp] " _
                & "FROM [RR_Role] " _
                & "WHERE [ID] = @ID"
            scConnection = New SqlConnection(Settings.RmsConnectionString)
            Using scConnection
                scConnection.Open()
                scCommand = New SqlCommand(strSQL, scConnection)
                Using scCommand

                    ' Configure command and add parameters
                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.AddWithValue("@ID", intID)

                    ' Fill dataset
                    sdaAdapter = New SqlDataAdapter(scCommand)
                    Using sdaAdapter
                        GetRecord = New clsDsRR_Role
                        sdaAdapter.Fill(GetRecord, "RR_Role")
                    End Using

                End Using
                scConnection.Close()
            End Using

        Catch threadEx As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbRR_Role.GetRecord: Error retrieving data from table " _
                & """" & "RR_Role" & """: " & ex.Message, ex)

        End Try

    End Function 'GetRecord

    ''' <summary>
    ''' Applies the same equality filter as the ParamArray GetDataSet. When several rows match, all
    ''' of them come back in the dataset, so a caller wanting one record must choose from its table.
    ''' </summary>
    Friend Shared Function GetRecord( _
    ByVal ParamArray aspParams() As SqlParameter) As clsDsRR_Role

        Dim lstWhere As New List(Of String)     ' Generate the where statement and sort statement
        Dim strSQL As String                    ' SQL to execute
        Dim scConnection As SqlConnection       ' SQL connection
        Dim scCommand As SqlCommand             ' SQL command
        Dim sdaAdapter As SqlDataAdapter        ' SQL data adapter

        Try

            ' Create the SQL statement, connection and command
            strSQL = "SELECT [ID], [HQID], [ProductNumber], [RoleName], [Privileges], [Deleted], " _
                & "[LastUpdated], [DBTimeStamp] " _
                & "FROM [RR_Role]"
            For Each paramData As SqlParameter In aspParams
                If Not paramData.ParameterName.StartsWith("@") Then _
                    Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " _
                        & paramData.ParameterName)
                lstWhere.Add("[" & paramData.ParameterName.Trim(CChar("@")) _
                    & "] = " & paramData.ParameterName)
            Next 'paramData
            If lstWhere.Count > 0 Then _
                strSQL += " WHERE " & Join(lstWhere.ToArray, " AND ")
            scConnection = New SqlConnection(Settings.RmsConnectionString)
            Using scConnection
                scConnection.Open()
                scCommand = New SqlCommand(strSQL, scConnection)
                Using scCommand

                    ' Configure command and add parameters
                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.AddRange(aspParams)

                    ' Fill dataset
                    sdaAdapter = New SqlDataAdapter(scCommand)
                    Using sdaAdapter
                        GetRecord = New clsDsRR_Role
                        sdaAdapter.Fill(GetRecord, "RR_Role")
                    End Using

                End Using
                scConnection.Close()
            End Using

        Catch threadEx As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbRR_Role.GetRecord: Error retrieving data from table " _
                & """" & "RR_Role" & """: " & ex.Message, ex)

        End Try

    End Function 'GetRecord

    ''' <summary>
    ''' The LIKE variant of GetRecord. String values match with LIKE and all other values with '=',
    ''' following the same rule as GetDataSetLike.
    ''' </summary>
    Friend Shared Function GetRecordLike( _
    ByVal ParamArray aspParams() As SqlParameter) As clsDsRR_Role

        Dim lstWhere As New List(Of String)     ' Generate the where statement and sort statement
        Dim strSQL As String                    ' SQL to execute
        Dim scConnection As SqlConnection       ' SQL connection
        Dim scCommand As SqlCommand             ' SQL command
        Dim sdaAdapter As SqlDataAdapter        ' SQL data adapter

        Try

            ' Create the SQL statement, connection and command
            strSQL = "SELECT [ID], [HQID], [ProductNumber], [RoleName], [Privileges], [Deleted], " _
                & "[LastUpdated], [DBTimeStamp] " _
                & "FROM [RR_Role]"
            For Each paramData As SqlParameter In aspParams
                If Not paramData.ParameterName.StartsWith("@") Then _
                    Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " _
                        & paramData.ParameterName)
                If TypeOf paramData.Value Is String Then
                    lstWhere.Add("[" & paramData.ParameterName.Trim(CChar("@")) _
                        & "] LIKE " & paramData.ParameterName)
                Else
                    lstWhere.Add("[" & paramData.ParameterName.Trim(CChar("@")) _
                        & "] = " & paramData.ParameterName)
                End If
            Next 'paramData
            If lstWhere.Count > 0 Then _
                strSQL += " WHERE " & Join(lstWhere.ToArray, " AND ")
            scConnection = New SqlConnection(Settings.RmsConnectionString)
            Using scConnection
                scConnection.Open()
                scCommand = New SqlCommand(strSQL, scConnection)
                Using scCommand

                    ' Configure command and add parameters
                    scCommand.CommandTimeout = 15
                    scCommand.Parameters.AddRange(aspParams)

                    ' Fill dataset
                    sdaAdapter = New SqlDataAdapter(scCommand)
                    Using sdaAdapter
                        GetRecordLike = New clsDsRR_Role
                        sdaAdapter.Fill(GetRecordLike, "RR_Role")
                    End Using

                End Using
                scConnection.Close()
            End Using

        Catch threadEx As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbRR_Role.GetRecord: Error retrieving data from table " _
                & """" & "RR_Role" & """: " & ex.Message, ex)

        End Try

    End Function 'GetRecordLike

    ''' <summary>
    ''' Returns a strong typed data row of a role
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection) As clsDrRR_Role

        ' Reset return value
        GetDataRow = Nothing

        ' Returns the first row read from RR_Role on the caller's connection, or Nothing when the
        ' table is empty. With no WHERE or ORDER BY, the server decides which row comes first.
        Try

            ' Create a SQL statement
            Dim strSQL As String = "SELECT [ID], [HQID], [ProductNumber], [RoleName], " _
                & "[Privileges], [Deleted], [LastUpdated], [DBTimeStamp] " _
                & "FROM [RR_Role]"

            ' De clare SQL command and dataAdapter
            Using scCommand As New SqlCommand(strSQL, scConnection)

                ' Configure command
                scCommand.CommandTimeout = 15

                ' Execute command
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    ' Filling a typed clsDtRR_Role directly makes its rows clsDrRR_Role, which is
                    ' why the DirectCast on Rows(0) holds. Fill opens a closed connection and
                    ' closes it again afterwards; an open connection is left open.
                    Using dtTable As New clsDtRR_Role
                        sdaAdapter.Fill(dtTable)
                        ' Only Rows(0) is returned, and any further rows are discarded. An empty
                        ' result leaves the Nothing set at the start of the method.
                        If dtTable.Rows.Count > 0 Then _
                            GetDataRow = DirectCast(dtTable.Rows(0), clsDrRR_Role)
                    End Using
                End Using

            End Using 'scCommand

        Catch threadEx As Threading.ThreadAbortException
            ' This connection belongs to the caller, so neither the Catch blocks nor the Using
            ' blocks close or dispose it.
            Throw

        Catch ex As Exception
            Throw New ApplicationException( _
                "clsDbRR_Role.GetDataRow: Error retrieving data from table " _
                 & """" & "RR_Role" & """: " & ex.Message, ex)

        End Try

    End Function 'GetDataRow

    ''' <summary>
    ''' Returns a strong typed data row of a role
    ''' </summary>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, _
    ByVal ParamArray aspParams() As SqlParameter) As clsDrRR_Role

        ' Returns the first row that matches every parameter by equality, using the caller's
        ' connection. It returns Nothing when no row matches, and Nothing also when an empty
        ' ParamArray meets an empty table.
        Dim lstWhere As New List(Of String)     ' Generate the where statement and sort statement
        Dim strSQL As String                    ' SQL to execute

        ' Reset return value
        GetDataRow = Nothing

        Try

            ' Create the SQL statement
            strSQL = "SELECT [ID], [HQID], [ProductNumber], [RoleName], " _
                & "[Privileges], [Deleted], [LastUpdated], [DBTimeStamp] " _
                & "FROM [RR_Role]"
            For Each paramData As SqlParameter In aspParams
                If Not paramData.ParameterName.StartsWith("@") Then _
                    Throw New ApplicationException( _
                        "Parameter name missing leading '@'. Parameter: " _
                        & paramData.ParameterName)
                ' Builds conditions the same way as the dataset methods, for example "[ID] = @ID"
                ' from @ID. Names without '@' are rejected above before any SQL is sent.
                lstWhere.Add("[" & paramData.ParameterName.Trim(CChar("@")) _
                    & "] = " & paramData.ParameterName)
            Next 'paramData
            ' With no parameters this overload reads the unfiltered table, like the
            ' single-argument GetDataRow.
            If lstWhere.Count > 0 Then _
            strSQL += " WHERE " & Join(lstWhere.ToArray, " AND ")

            ' Create a SQL command
            Using scCommand As New SqlCommand(strSQL, scConnection)

                ' Configure command and add parameters
                scCommand.CommandTimeout = 15
                ' Each parameter's value is bound here. The placeholders in the WHERE text came
                ' from these same objects, so every placeholder has a value.
                scCommand.Parameters.AddRange(aspParams)

                ' Execute command
                Using sdaAdapter As New SqlDataAdapter(scCommand)
                    Using dtTable As New clsDtRR_Role
                        sdaAdapter.Fill(dtTable)
                        ' When the filter matches several rows, only the first comes back, and
                        ' without ORDER BY the server decides which one that is.
                        If dtTable.Rows.Count > 0 Then _
                            GetDataRow = DirectCast(dtTable.Rows(0), clsDrRR_Role)
                    End Using
                End Using

            End Using 'scCommand


        Catch threadEx As Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            ' The wrapped error leaves the caller's connection undisposed; Fill returns it to the
            ' open or closed state it had before the call.
            Throw New ApplicationException( _
                "clsDbRR_Role.GetDataRow: Error retrieving data from table " _
                 & """" & "RR_Role" & """: " & ex.Message, ex)

        End Try

    End Function 'GetDataRow

    ''' <summary>
    ''' Ensures a sort clause holds only column names, sort directions and commas
    ''' </summary>
    Private Shared Sub CheckOrderBy(ByVal strOrderBy As String)

        ' The sort text goes into the SQL unquoted, so each comma-separated item must be a
        ' column name, plain or in square brackets and optionally dotted, followed by an
        ' optional ASC or DESC. For example, "[RoleName] DESC, [ID]"
        ' passes, while any text with a quote, semicolon, dash or parenthesis throws. Nothing
        ' becomes an empty string, which fails the pattern and also throws. Column names are not
        ' checked here, so a misspelt column fails when the command runs.
        Dim strName As String = "(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*"
        ' strName matches forms such as "RoleName", "[Role Name]" or "dbo.[RR_Role].[ID]". strItem
        ' adds an optional direction, and because matching ignores case, "[ID] asc" also passes.
        Dim strItem As String = strName & "(?:\s+(?:ASC|DESC))?"
        ' The ^ and $ anchors force the entire text to match, not just a prefix, so "[ID]; x"
        ' fails even though it starts with a valid item. \s also accepts tabs and line breaks
        ' around commas. Tracing "ID,HQID desc": "ID" is the first item, ",HQID desc" matches one
        ' comma group, and the string ends, so it passes.
        If Not Regex.IsMatch(If(strOrderBy, String.Empty), _
            "^\s*" & strItem & "(?:\s*,\s*" & strItem & ")*\s*$", RegexOptions.IgnoreCase) Then _
            Throw New ApplicationException("Invalid sort order: " & strOrderBy)

    End Sub 'CheckOrderBy

#End Region

End Class 'clsDbRR_Role
