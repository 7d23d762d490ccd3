Option Explicit On

Imports System.Data.SqlClient
Imports ValtaVio.clsLog
Imports System.Data

Partial Friend NotInheritable Class clsDbDepartment

#Region "Methods"


#Region " GetDataTable "

    ''' <summary>
    ''' Fills a typed data table from table Department, filtered on each supplied parameter.
    ''' </summary>
    ''' <param name="scConnection">The SQL connection to use.</param>
    ''' <param name="aspParams">The parameters to filter on; names must start with '@'.</param>
    ''' <returns>A populated typed datatable.</returns>
    Friend Shared Function GetDataTable( _
     ByVal scConnection As SqlConnection, _
     ByVal ParamArray aspParams() As SqlParameter) As clsDtDepartment


        ' ThreadAbortException is rethrown as it is, so an abort reaches the caller unwrapped.
        ' Every other failure, including the '@' check below, comes out wrapped in an
        ' ApplicationException that keeps the cause as its inner exception.
        Try
            'Construct the WHERE clause
            Dim lstWhereCriteria As New List(Of String)
            'Construct the SQL command
            Dim strSQL As String = "SELECT [HQID], [ID], [Name], [code], [DBTimeStamp] FROM [Department]"

            'Iterate each parameter
            For Each spParam As SqlParameter In aspParams
                With spParam
                    'Validate parameter supplied
                    If Not .ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & .ParameterName)

                    ' The column name is the parameter name with '@' trimmed from both ends, so
                    ' "@Name" becomes "[Name] = @Name". Each parameter name must therefore match a
                    ' Department column. Criteria are joined with AND; with no parameters there is
                    ' no WHERE clause and every row is returned.
                    lstWhereCriteria.Add("[" & .ParameterName.Trim(New Char() {"@"c}) & "] = " & .ParameterName)
                End With
            Next

            'Add WHERE clause
            If lstWhereCriteria.Count > 0 Then strSQL &= " WHERE " & Join(lstWhereCriteria.ToArray, " AND ")

            'Fill a table.
            Using cmdTmp As New SqlCommand(strSQL, scConnection)
                'do not change the command timeout.
                cmdTmp.CommandTimeout = 15
                ' The caller's own SqlParameter objects are attached here. AddRange throws if a
                ' parameter is already held by another command's collection, so build fresh
                ' parameters for each call.
                cmdTmp.Parameters.AddRange(aspParams)

                'Get a datatable
                Using da As New SqlDataAdapter(cmdTmp)
                    'Instantiate a new table
                    Dim dt As New clsDtDepartment
                    ' Fill opens a closed connection and closes it again afterwards, but leaves an
                    ' already open connection open.
                    da.Fill(dt)
                    ' When no row matches, an empty table is returned, not Nothing.
                    Return dt
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            'ignore - store procedure cancelled intentionally. 
            Throw
        Catch ex As Exception
            ' The inner exception is kept so the SQL error number and message stay available to
            ' callers.
            Throw New ApplicationException( _
             "clsDbDepartment.GetDataTable: Error retrieving data from table ""Department"": " & _
             ex.Message, ex)
        End Try

    End Function

#End Region


#Region " GetDataTableSort "

    ''' <summary>
    ''' Fills a sorted typed data table from table Department, filtered on each supplied parameter.
    ''' </summary>
    ''' <param name="strOrderBy">The ORDER BY expression.</param>
    ''' <param name="scConnection">The SQL connection to use.</param>
    ''' <param name="aspParams">The parameters to filter on; names must start with '@'.</param>
    ''' <returns>A populated typed datatable.</returns>
    Friend Shared Function GetDataTableSort( _
     ByVal strOrderBy As String, _
     ByVal scConnection As SqlConnection, _
     ByVal ParamArray aspParams() As SqlParameter) As clsDtDepartment


        ' Filtering and error handling are as in GetDataTable. strOrderBy is appended verbatim
        ' after " ORDER BY ", so it must be a complete expression over the selected columns, for
        ' example "[Name], [ID] DESC". An empty string leaves the clause incomplete and the server
        ' rejects the query.
        Try
            'Construct the WHERE clause
            Dim lstWhereCriteria As New List(Of String)
            'Construct the SQL command
            Dim strSQL As String = "SELECT [HQID], [ID], [Name], [code], [DBTimeStamp] FROM [Department]"

            'Iterate each parameter
            For Each spParam As SqlParameter In aspParams
                With spParam
                    'Validate parameter supplied
                    If Not .ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & .ParameterName)

                    ' Same '@'-trimmed column mapping as GetDataTable: "@HQID" becomes "[HQID] =
                    ' @HQID".
                    lstWhereCriteria.Add("[" & .ParameterName.Trim(New Char() {"@"c}) & "] = " & .ParameterName)
                End With
            Next

            'Add WHERE clause
            If lstWhereCriteria.Count > 0 Then strSQL &= " WHERE " & Join(lstWhereCriteria.ToArray, " AND ")

            'Add ORDER BY
            strSQL &= " ORDER BY " & strOrderBy

            'Fill a table.
            Using cmdTmp As New SqlCommand(strSQL, scConnection)
                'do not change the command timeout.
                cmdTmp.CommandTimeout = 15
                ' As in GetDataTable, these parameter objects now belong to this command's
                ' collection.
                cmdTmp.Parameters.AddRange(aspParams)

                'Get a datatable
                Using da As New SqlDataAdapter(cmdTmp)
                    'Instantiate a new table
                    Dim dt As New clsDtDepartment
                    da.Fill(dt)
                    Return dt
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            'ignore - store procedure cancelled intentionally. 
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbDepartment.GetDataTable: Error retrieving data from table ""Department"": " & _
             ex.Message, ex)
        End Try

    End Function

#End Region


#Region " GetDataTableLike "

    ''' <summary>
    ''' Fills a typed data table from table Department, matching string parameters with LIKE
    ''' and all other parameters exactly.
    ''' </summary>
    ''' <param name="scConnection">The SQL connection to use.</param>
    ''' <param name="aspParams">The parameters to filter on; names must start with '@'.</param>
    ''' <returns>A populated typed datatable.</returns>
    Friend Shared Function GetDataTableLike( _
     ByVal scConnection As SqlConnection, _
     ByVal ParamArray aspParams() As SqlParameter) As clsDtDepartment


        ' Built like GetDataTable, except that string values are compared with LIKE instead of =.
        Try
            'Construct the WHERE clause
            Dim lstWhereCriteria As New List(Of String)
            'Construct the SQL command
            Dim strSQL As String = "SELECT [HQID], [ID], [Name], [code], [DBTimeStamp] FROM [Department]"

            'Iterate each parameter
            For Each spParam As SqlParameter In aspParams
                With spParam
                    'Validate parameter supplied
                    If Not .ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & .ParameterName)

                    ' Only the runtime type of Value decides LIKE versus =; SqlDbType is not
                    ' consulted. A Nothing or DBNull value takes the exact branch.
                    If TypeOf (.Value) Is String Then
                        ' Wildcards come from the caller's value: "Deli%" matches both "Deli" and
                        ' "Delicatessen". A value without '%' or '_' matches only the whole text.
                        lstWhereCriteria.Add("[" & .ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & .ParameterName)
                    Else
                        ' Numbers, dates and other non-string values are compared exactly.
                        lstWhereCriteria.Add("[" & .ParameterName.Trim(New Char() {"@"c}) & "] = " & .ParameterName)
                    End If
                End With
            Next

            'Add WHERE clause
            If lstWhereCriteria.Count > 0 Then strSQL &= " WHERE " & Join(lstWhereCriteria.ToArray, " AND ")

            'Fill a table.
            Using cmdTmp As New SqlCommand(strSQL, scConnection)
                'do not change the command timeout.
                cmdTmp.CommandTimeout = 15
                cmdTmp.Parameters.AddRange(aspParams)

                'Get a datatable
                Using da As New SqlDataAdapter(cmdTmp)
                    'Instantiate a new table
                    Dim dt As New clsDtDepartment
                    ' Fill opens and closes the connection only if it was closed on entry.
                    da.Fill(dt)
                    Return dt
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            'ignore - store procedure cancelled intentionally. 
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbDepartment.GetDataTable: Error retrieving data from table ""Department"": " & _
             ex.Message, ex)
        End Try

    End Function

#End Region


#Region " GetDataTableLikeSort "

    ''' <summary>
    ''' Fills a sorted typed data table from table Department, matching string parameters with LIKE
    ''' and all other parameters exactly.
    ''' </summary>
    ''' <param name="strOrderBy">The ORDER BY expression.</param>
    ''' <param name="scConnection">The SQL connection to use.</param>
    ''' <param name="aspParams">The parameters to filter on; names must start with '@'.</param>
    ''' <returns>A populated typed datatable.</returns>
    Friend Shared Function GetDataTableLikeSort( _
     ByVal strOrderBy As String, _
     ByVal scConnection As SqlConnection, _
     ByVal ParamArray aspParams() As SqlParameter) As clsDtDepartment


        ' Combines the LIKE filtering of GetDataTableLike with the ORDER BY of GetDataTableSort,
        ' and strOrderBy follows the same rules.
        Try
            'Construct the WHERE clause
            Dim lstWhereCriteria As New List(Of String)
            'Construct the SQL command
            Dim strSQL As String = "SELECT [HQID], [ID], [Name], [code], [DBTimeStamp] FROM [Department]"

            'Iterate each parameter
            For Each spParam As SqlParameter In aspParams
                With spParam
                    'Validate parameter supplied
                    If Not .ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & .ParameterName)

                    ' String values get LIKE, everything else gets =, as in GetDataTableLike.
                    If TypeOf (.Value) Is String Then
                        lstWhereCriteria.Add("[" & .ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & .ParameterName)
                    Else
                        lstWhereCriteria.Add("[" & .ParameterName.Trim(New Char() {"@"c}) & "] = " & .ParameterName)
                    End If
                End With
            Next

            'Add WHERE clause
            If lstWhereCriteria.Count > 0 Then strSQL &= " WHERE " & Join(lstWhereCriteria.ToArray, " AND ")

            'Add ORDER BY
            strSQL &= " ORDER BY " & strOrderBy

            'Fill a table.
            Using cmdTmp As New SqlCommand(strSQL, scConnection)
                'do not change the command timeout.
                cmdTmp.CommandTimeout = 15
                ' The parameter objects are tied to this command's collection, as in GetDataTable.
                cmdTmp.Parameters.AddRange(aspParams)

                'Get a datatable
                Using da As New SqlDataAdapter(cmdTmp)
                    'Instantiate a new table
                    Dim dt As New clsDtDepartment
                    da.Fill(dt)
                    Return dt
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            'ignore - store procedure cancelled intentionally. 
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbDepartment.GetDataTable: Error retrieving data from table ""Department"": " & _
             ex.Message, ex)
        End Try

    End Function

#End Region


#Region " GetDataTable ID "

    ''' <summary>
    ''' Gets the details of a specific Department as a typed data table
    ''' by it's primary keys.
    ''' </summary>
    ''' <param name="scConnection">The sql connection to use.</param>
    ''' <param name="intID">The [ID] to search against.</param>
    ''' <returns>The Department as a clsDtDepartment typed 
    ''' data table.</returns>
    Friend Shared Function GetDataTable( _
     ByVal scConnection As SqlConnection, _
     ByVal intID As Int32) As clsDtDepartment


        ' An Int32 argument binds to this overload rather than the ParamArray one. The SQL is
        ' fixed, so no '@' check is needed. Calling GetDataTable with only a connection reaches
        ' the ParamArray overload and returns every row.
        Try
            'Construct the SQL command
            Dim strSQL As String = "SELECT [HQID], [ID], [Name], [code], [DBTimeStamp] FROM [Department] WHERE [ID] = @ID"

            'Fill the datatable.
            Using cmdLoad As New SqlCommand(strSQL, scConnection)
                'do not change the command timeout.
                cmdLoad.CommandTimeout = 15
                ' AddWithValue infers SqlDbType.Int from the Int32 argument.
                cmdLoad.Parameters.AddWithValue("@ID", intID)

                'Get a datatable
                Using da As New SqlDataAdapter(cmdLoad)
                    'Instantiate a new table
                    Dim dt As New clsDtDepartment
                    da.Fill(dt)
                    ' The table has zero rows if no department has this ID.
                    Return dt
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            'ignore - store procedure cancelled intentionally. 
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbDepartment.GetDataTable: Error retrieving data from table ""Department"": " & _
             ex.Message, ex)
        End Try

    End Function

#End Region


#Region " GetDataTableSort ID "

    ''' <summary>
    ''' Gets the details of a specific Department as a sorted typed data table
    ''' by it's primary keys.
    ''' </summary>
    ''' <param name="strOrderBy">The ORDER BY expression.</param>
    ''' <param name="scConnection">The sql connection to use.</param>
    ''' <param name="intID">The [ID] to search against.</param>
    ''' <returns>The Department as a clsDtDepartment typed 
    ''' data table.</returns>
    Friend Shared Function GetDataTableSort( _
     ByVal strOrderBy As String, _
     ByVal scConnection As SqlConnection, _
     ByVal intID As Int32) As clsDtDepartment


        ' strOrderBy follows the same rules as in GetDataTableSort. It only affects the result
        ' when more than one row shares the ID.
        Try
            'Construct the SQL command
            Dim strSQL As String = "SELECT [HQID], [ID], [Name], [code], [DBTimeStamp] FROM [Department] WHERE [ID] = @ID ORDER BY " & strOrderBy

            'Fill the datatable.
            Using cmdLoad As New SqlCommand(strSQL, scConnection)
                'do not change the command timeout.
                cmdLoad.CommandTimeout = 15
                ' The ID is sent as a typed Int parameter, not as text in the SQL.
                cmdLoad.Parameters.AddWithValue("@ID", intID)

                'Get a datatable
                Using da As New SqlDataAdapter(cmdLoad)
                    'Instantiate a new table
                    Dim dt As New clsDtDepartment
                    da.Fill(dt)
                    Return dt
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            'ignore - store procedure cancelled intentionally. 
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbDepartment.GetDataTable: Error retrieving data from table ""Department"": " & _
             ex.Message, ex)
        End Try

    End Function

#End Region


#Region " GetDataSet "

    ''' <summary>
    ''' Fills a typed data set with all rows of table Department.
    ''' </summary>
    ''' <param name="scConnection">The SQL connection to use.</param>
    ''' <returns>A populated typed data set.</returns>
    Friend Shared Function GetDataSet( _
     ByVal scConnection As SqlConnection) As clsDsDepartment


        ' No filter is applied: every Department row is loaded.
        Try
            'Construct the SQL command
            Dim strSQL As String = "SELECT [HQID], [ID], [Name], [code], [DBTimeStamp] FROM [Department]"

            'Fill the dataset
            Using cmdTmp As New SqlCommand(strSQL, scConnection)
                'do not change the command timeout.
                cmdTmp.CommandTimeout = 15

                'Get a dataset
                Using da As New SqlDataAdapter(cmdTmp)
                    'instantiate the typed data set
                    Dim ds As New clsDsDepartment
                    ' Rows go to the data set table named "Department". If the typed set has no
                    ' table by that name, Fill adds a new untyped one, so this name must match the
                    ' typed table's name.
                    da.Fill(ds, "Department")
                    ' With zero rows the table is empty, but the data set itself is still
                    ' returned.
                    Return ds
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            'ignore - store procedure cancelled intentionally. 
            Throw
        Catch ex As Exception
            ' The cause is kept as the inner exception; the message names GetDataSet.
            Throw New ApplicationException( _
             "clsDbDepartment.GetDataSet: Error retrieving data from table ""Department"": " & _
             ex.Message, ex)
        End Try

    End Function

#End Region


#Region " GetDataSetSort "

    ''' <summary>
    ''' Fills a typed data set with all rows of table Department, sorted.
    ''' </summary>
    ''' <param name="strOrderBy">The ORDER BY expression.</param>
    ''' <param name="scConnection">The SQL connection to use.</param>
    ''' <returns>A populated typed data set.</returns>
    Friend Shared Function GetDataSetSort( _
     ByVal strOrderBy As String, _
     ByVal scConnection As SqlConnection) As clsDsDepartment


        ' strOrderBy is appended verbatim and follows the same rules as in GetDataTableSort.
        Try
            'Construct the SQL command
            Dim strSQL As String = "SELECT [HQID], [ID], [Name], [code], [DBTimeStamp] FROM [Department] ORDER BY " & strOrderBy

            'Fill the dataset
            Using cmdTmp As New SqlCommand(strSQL, scConnection)
                'do not change the command timeout.
                cmdTmp.CommandTimeout = 15

                'Get a dataset
                Using da As New SqlDataAdapter(cmdTmp)
                    'instantiate the typed data set
                    Dim ds As New clsDsDepartment
                    ' The table name must match the typed set's table, as in GetDataSet.
                    da.Fill(ds, "Department")
                    Return ds
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            'ignore - store procedure cancelled intentionally. 
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbDepartment.GetDataSet: Error retrieving data from table ""Department"": " & _
             ex.Message, ex)
        End Try

    End Function

#End Region


#Region " GetDataSet WHERE "

    ''' <summary>
    ''' Fills a typed data set from table Department, filtered on each supplied parameter.
    ''' </summary>
    ''' <param name="scConnection">The SQL connection to use.</param>
    ''' <param name="aspParams">The parameters to filter on; names must start with '@'.</param>
    ''' <returns>A populated typed data set.</returns>
    Friend Shared Function GetDataSet( _
     ByVal scConnection As SqlConnection, _
     ByVal ParamArray aspParams() As SqlParameter) As clsDsDepartment


        ' This is the exact-match counterpart of GetDataTable returning a data set. With no
        ' parameters it returns every row, the same result as GetDataSet(connection).
        Try
            'Construct the WHERE clause
            Dim lstWhereCriteria As New List(Of String)
            'Construct the SQL command
            Dim strSQL As String = "SELECT [HQID], [ID], [Name], [code], [DBTimeStamp] FROM [Department]"

            'Iterate each parameter
            For Each spParam As SqlParameter In aspParams
                With spParam
                    'Validate parameter supplied
                    If Not .ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & .ParameterName)

                    ' "@code" becomes "[code] = @code"; the trimmed name must be a Department
                    ' column.
                    lstWhereCriteria.Add("[" & .ParameterName.Trim(New Char() {"@"c}) & "] = " & .ParameterName)
                End With
            Next

            'Add WHERE clause
            If lstWhereCriteria.Count > 0 Then strSQL &= " WHERE " & Join(lstWhereCriteria.ToArray, " AND ")

            'Fill the dataset
            Using cmdTmp As New SqlCommand(strSQL, scConnection)
                'do not change the command timeout.
                cmdTmp.CommandTimeout = 15

                'Add the parameters
                cmdTmp.Parameters.AddRange(aspParams)
                'Get the dataset
                Using da As New SqlDataAdapter(cmdTmp)
                    'instantiate the typed data set
                    Dim ds As New clsDsDepartment
                    ' Fill opens and closes the connection only if it was closed on entry.
                    da.Fill(ds, "Department")
                    Return ds
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            'ignore - store procedure cancelled intentionally. 
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbDepartment.GetDataSet: Error retrieving data from table ""Department"": " & _
             ex.Message, ex)
        End Try

    End Function

#End Region


#Region " GetDataSetSort WHERE "

    ''' <summary>
    ''' Fills a sorted typed data set from table Department, filtered on each supplied parameter.
    ''' </summary>
    ''' <param name="strOrderBy">The ORDER BY expression.</param>
    ''' <param name="scConnection">The SQL connection to use.</param>
    ''' <param name="aspParams">The parameters to filter on; names must start with '@'.</param>
    ''' <returns>A populated typed data set.</returns>
    Friend Shared Function GetDataSetSort( _
     ByVal strOrderBy As String, _
     ByVal scConnection As SqlConnection, _
     ByVal ParamArray aspParams() As SqlParameter) As clsDsDepartment


        ' Exact-match filtering as in GetDataSet, followed by strOrderBy under the rules of
        ' GetDataTableSort.
        Try
            'Construct the WHERE clause
            Dim lstWhereCriteria As New List(Of String)
            'Construct the SQL command
            Dim strSQL As String = "SELECT [HQID], [ID], [Name], [code], [DBTimeStamp] FROM [Department]"

            'Iterate each parameter
            For Each spParam As SqlParameter In aspParams
                With spParam
                    'Validate parameter supplied
                    If Not .ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & .ParameterName)

                    ' Criteria are joined with AND; an empty parameter list leaves only the ORDER
                    ' BY.
                    lstWhereCriteria.Add("[" & .ParameterName.Trim(New Char() {"@"c}) & "] = " & .ParameterName)
                End With
            Next

            'Add WHERE clause
            If lstWhereCriteria.Count > 0 Then strSQL &= " WHERE " & Join(lstWhereCriteria.ToArray, " AND ")
            'Add ORDER BY
            strSQL &= " ORDER BY " & strOrderBy

            'Fill the dataset
            Using cmdTmp As New SqlCommand(strSQL, scConnection)
                'do not change the command timeout.
                cmdTmp.CommandTimeout = 15

                'Add the parameters
                cmdTmp.Parameters.AddRange(aspParams)
                'Get the dataset
                Using da As New SqlDataAdapter(cmdTmp)
                    'instantiate the typed data set
                    Dim ds As New clsDsDepartment
                    ' Rows land in the typed "Department" table, as in GetDataSet.
                    da.Fill(ds, "Department")
                    Return ds
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            'ignore - store procedure cancelled intentionally. 
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbDepartment.GetDataSet: Error retrieving data from table ""Department"": " & _
             ex.Message, ex)
        End Try

    End Function

#End Region


#Region " GetDataSetLike WHERE "

    ''' <summary>
    ''' Fills a typed data set from table Department, matching string parameters with LIKE
    ''' and all other parameters exactly.
    ''' </summary>
    ''' <param name="scConnection">The SQL connection to use.</param>
    ''' <param name="aspParams">The parameters to filter on; names must start with '@'.</param>
    ''' <returns>A populated typed data set.</returns>
    Friend Shared Function GetDataSetLike( _
     ByVal scConnection As SqlConnection, _
     ByVal ParamArray aspParams() As SqlParameter) As clsDsDepartment


        ' Built like GetDataSet, except that string values are compared with LIKE.
        Try
            'Construct the WHERE clause
            Dim lstWhereCriteria As New List(Of String)
            'Construct the SQL command
            Dim strSQL As String = "SELECT [HQID], [ID], [Name], [code], [DBTimeStamp] FROM [Department]"

            'Iterate each parameter
            For Each spParam As SqlParameter In aspParams
                With spParam
                    'Validate parameter supplied
                    If Not .ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & .ParameterName)

                    ' The runtime type of Value alone picks LIKE; Nothing or DBNull take the exact
                    ' branch.
                    If TypeOf (.Value) Is String Then
                        ' The caller supplies any wildcards in the value; without them LIKE
                        ' matches the whole text only.
                        lstWhereCriteria.Add("[" & .ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & .ParameterName)
                    Else
                        lstWhereCriteria.Add("[" & .ParameterName.Trim(New Char() {"@"c}) & "] = " & .ParameterName)
                    End If
                End With
            Next

            'Add WHERE clause
            If lstWhereCriteria.Count > 0 Then strSQL &= " WHERE " & Join(lstWhereCriteria.ToArray, " AND ")

            'Fill the dataset
            Using cmdTmp As New SqlCommand(strSQL, scConnection)
                'do not change the command timeout.
                cmdTmp.CommandTimeout = 15

                'Add the parameters
                cmdTmp.Parameters.AddRange(aspParams)
                'Get the dataset
                Using da As New SqlDataAdapter(cmdTmp)
                    'instantiate the typed data set
                    Dim ds As New clsDsDepartment
                    da.Fill(ds, "Department")
                    Return ds
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            'ignore - store procedure cancelled intentionally. 
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbDepartment.GetDataSet: Error retrieving data from table ""Department"": " & _
             ex.Message, ex)
        End Try

    End Function

#End Region


#Region " GetDataSetLikeSort WHERE "

    ''' <summary>
    ''' Fills a sorted typed data set from table Department, matching string parameters with LIKE
    ''' and all other parameters exactly.
    ''' </summary>
    ''' <param name="strOrderBy">The ORDER BY expression.</param>
    ''' <param name="scConnection">The SQL connection to use.</param>
    ''' <param name="aspParams">The parameters to filter on; names must start with '@'.</param>
    ''' <returns>A populated typed data set.</returns>
    Friend Shared Function GetDataSetLikeSort( _
     ByVal strOrderBy As String, _
     ByVal scConnection As SqlConnection, _
     ByVal ParamArray aspParams() As SqlParameter) As clsDsDepartment


        ' Combines LIKE filtering with strOrderBy, which follows the same rules as in
        ' GetDataTableSort.
        Try
            'Construct the WHERE clause
            Dim lstWhereCriteria As New List(Of String)
            'Construct the SQL command
            Dim strSQL As String = "SELECT [HQID], [ID], [Name], [code], [DBTimeStamp] FROM [Department]"

            'Iterate each parameter
            For Each spParam As SqlParameter In aspParams
                With spParam
                    'Validate parameter supplied
                    If Not .ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & .ParameterName)

                    ' String values get LIKE, everything else gets =, as in GetDataTableLike.
                    If TypeOf (.Value) Is String Then
                        lstWhereCriteria.Add("[" & .ParameterName.Trim(New Char() {"@"c}) & "] LIKE " & .ParameterName)
                    Else
                        lstWhereCriteria.Add("[" & .ParameterName.Trim(New Char() {"@"c}) & "] = " & .ParameterName)
                    End If
                End With
            Next

            'Add WHERE clause
            If lstWhereCriteria.Count > 0 Then strSQL &= " WHERE " & Join(lstWhereCriteria.ToArray, " AND ")
            'Add ORDER BY
            strSQL &= " ORDER BY " & strOrderBy

            'Fill the dataset
            Using cmdTmp As New SqlCommand(strSQL, scConnection)
                'do not change the command timeout.
                cmdTmp.CommandTimeout = 15

                'Add the parameters
                cmdTmp.Parameters.AddRange(aspParams)
                'Get the dataset
                Using da As New SqlDataAdapter(cmdTmp)
                    'instantiate the typed data set
                    Dim ds As New clsDsDepartment
                    da.Fill(ds, "Department")
                    Return ds
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            'ignore - store procedure cancelled intentionally. 
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbDepartment.GetDataSet: Error retrieving data from table ""Department"": " & _
             ex.Message, ex)
        End Try

    End Function

#End Region


#Region " GetDataSet ID "

    ''' <summary>
    ''' Gets the details of a specific Department as a typed data set
    ''' by it's primary keys.
    ''' </summary>
    ''' <param name="scConnection">The sql connection to use.</param>
    ''' <param name="intID">The [ID] to search against.</param>
    ''' <returns>The Department as a clsDsDepartment typed 
    '''data set.</returns>
    Friend Shared Function GetDataSet( _
     ByVal scConnection As SqlConnection, _
     ByVal intID As Int32) As clsDsDepartment


        ' An Int32 argument binds here rather than to the ParamArray overload of GetDataSet.
        Try
            'Construct the SQL command
            Dim strSQL As String = "SELECT [HQID], [ID], [Name], [code], [DBTimeStamp] FROM [Department] WHERE [ID] = @ID"

            'Fill the dataset
            Using cmdLoad As New SqlCommand(strSQL, scConnection)
                'do not change the command timeout.
                cmdLoad.CommandTimeout = 15
                ' AddWithValue infers SqlDbType.Int from the Int32 argument.
                cmdLoad.Parameters.AddWithValue("@ID", intID)

                'Get a dataset
                Using da As New SqlDataAdapter(cmdLoad)
                    'instantiate the typed data set
                    Dim ds As New clsDsDepartment
                    da.Fill(ds, "Department")
                    ' If no department has this ID, the "Department" table is empty but the data
                    ' set is still returned.
                    Return ds
                End Using
            End Using
        Catch ex As Threading.ThreadAbortException
            'ignore - store procedure cancelled intentionally. 
            Throw
        Catch ex As Exception
            Throw New ApplicationException( _
             "clsDbDepartment.GetDataSet: Error retrieving data from table ""Department"": " & _
             ex.Message, ex)
        End Try

    End Function

#End Region


#End Region

End Class
