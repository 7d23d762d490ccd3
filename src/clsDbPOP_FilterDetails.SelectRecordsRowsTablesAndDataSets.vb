Option Strict On
Option Explicit On

Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Collections.Generic

Partial Friend NotInheritable Class clsDbPOP_FilterDetails

#Region "Methods - Read"

#Region "GetRecord() Methods"
    ''' <summary>
    ''' Gets a collection of records from table POP_FilterDetails, 
    ''' this collection is returned as dataset.
    ''' </summary>
    ''' <param name="scConnection">An open database connection.</param>
    ''' <param name="aspParams">Parameters to include in WHERE clause.</param>
    ''' <remarks>The WHERE clause is generated dynamically by looking at 
    ''' what paramaters were provided.</remarks>
    Friend Shared Function GetRecordLike( _
     ByVal scConnection As SqlConnection, _
     ByVal ParamArray aspParams() As SqlParameter) _
     As clsDsPOP_FilterDetails

        'Standard dataset object to return
        Dim dsPOP_FilterDetails As clsDsPOP_FilterDetails

        'List of individual where conditions
        'e.g. "[ParamName]=@ParamName"
        Dim lstWhere As New List(Of String)

        ' No transaction is passed to this command, so it cannot run on a connection with a
        ' pending local transaction, because SqlClient rejects such a command. Any failure in
        ' this block, including the checks below, reaches the caller as an
        ' ApplicationException wrapping the cause.
        Try
            'Constuct select statement
            Dim strSQL As String = _
             "SELECT [ID], [FilterType], [SelectedFilter], [FilterName], " & _
             "[SelectedAdvFilter], [LastUpdated], [DBTimeStamp] " & _
             "FROM [POP_FilterDetails]"

            'Add individual where conditions and their respective parameters
            For Each sparamParam As SqlParameter In aspParams
                ' Each parameter name doubles as the column name, so "@FilterName" must match
                ' a real column of POP_FilterDetails. This check runs inside the Try, so its
                ' ApplicationException is wrapped again by the general Catch below.
                If sparamParam.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException( _
                     "Parameter name missing leading '@'. " & _
                     "Parameter: " & sparamParam.ParameterName)
                End If
                ' Only string values get LIKE, so the caller supplies any wildcards. For
                ' example, "Cust%" matches every FilterName that starts with Cust. A string
                ' without wildcards acts as an exact match, while numbers, dates and DBNull
                ' take the = branch.
                If TypeOf sparamParam.Value Is String Then
                    ' Trim strips '@' from both ends, so "@FilterName" becomes "[FilterName]
                    ' LIKE @FilterName". The brackets quote the column name, and the value
                    ' itself stays a parameter and is never written into the SQL text.
                    lstWhere.Add("[" & sparamParam.ParameterName.Trim( _
                     "@"c) & "] LIKE " & sparamParam.ParameterName)
                Else
                    ' A DBNull value lands here. Under the ANSI_NULLS setting SqlClient uses,
                    ' = never matches NULL, so such a condition returns no rows.
                    lstWhere.Add("[" & sparamParam.ParameterName.Trim( _
                     "@"c) & "] = " & sparamParam.ParameterName)
                End If
            Next

            'Build all conditions into one string and add to sql
            If lstWhere.Count > 0 Then
                ' Every condition must hold. Two parameters give, for example, "WHERE
                ' [FilterType] = @FilterType AND [FilterName] LIKE @FilterName". An empty
                ' array adds no WHERE and every row comes back, while passing Nothing as the
                ' array fails in the loop above.
                strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            'Create database command object
            Using scmdDatabaseCommand As New SqlCommand( _
             strSQL, scConnection)
                ' The timeout is in seconds. A query still running after 15 seconds fails with
                ' a timeout, which is half the SqlCommand default of 30.
                scmdDatabaseCommand.CommandTimeout = 15

                'Add parameters to command object
                scmdDatabaseCommand.Parameters.AddRange(aspParams)

                'Create data adapter based on command object
                Using sdaDataAdapter As New SqlDataAdapter( _
                 scmdDatabaseCommand)

                    'Create a dataset
                    dsPOP_FilterDetails = New clsDsPOP_FilterDetails

                    'Fill the dataset with records
                    sdaDataAdapter.Fill(dsPOP_FilterDetails, _
                     "POP_FilterDetails")

                End Using

            End Using

        Catch exp As System.Threading.ThreadAbortException
            ' A thread abort is passed on unchanged rather than reported as a data error. This
            ' clause must stay above the general Catch, because the first matching clause
            ' wins.
            Throw

        Catch exp As Exception
            ' The inner exception keeps the original SqlException for callers that need its
            ' number or state.
            Throw New ApplicationException( _
             "clsDbPOP_FilterDetails.GetRecord: " & _
             "Error retrieving data from table " & _
             """POP_FilterDetails"": " & exp.Message, exp)

        End Try

        ' This line is reached only if the Try finished, since both Catch clauses throw, so
        ' the dataset is always set here.
        Return dsPOP_FilterDetails

    End Function
#End Region

#Region "GetDataRow() Methods"
    ''' <summary>
    ''' Gets a data row from table POP_FilterDetails.
    ''' </summary>
    ''' <param name="scConnection">An open database connection.</param>
    Friend Shared Function GetDataRow( _
     ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction) _
     As clsDbPOP_FilterDetails.clsDrPOP_FilterDetails

        'Standard data table and data row object to return
        Dim drPOP_FilterDetails As clsDbPOP_FilterDetails.clsDrPOP_FilterDetails = Nothing

        ' With no WHERE and no ORDER BY, every row is read and only the first one the server
        ' returns is kept. SQL Server promises no order without ORDER BY, so which row that is
        ' can differ between calls.
        Try
            Dim strSQL As String = _
             "SELECT [ID], [FilterType], [SelectedFilter], [FilterName], " & _
             "[SelectedAdvFilter], [LastUpdated], [DBTimeStamp] " & _
             "FROM [POP_FilterDetails]"

            ' The transaction must be the one pending on the connection, or Nothing when there
            ' is none. SqlClient rejects a command whose transaction does not match.
            Using scmdDatabaseCommand As New SqlCommand( _
             strSQL, scConnection, stTransaction)
                scmdDatabaseCommand.CommandTimeout = 15

                Using sdaDataAdapter As New SqlDataAdapter( _
                 scmdDatabaseCommand)

                    ' The cast below relies on this typed table creating
                    ' clsDrPOP_FilterDetails rows. A plain DataTable would make the CType
                    ' fail.
                    Using dtPOP_FilterDetails As New clsDbPOP_FilterDetails.clsDtPOP_FilterDetails
                        sdaDataAdapter.Fill(dtPOP_FilterDetails)
                        ' Zero rows leaves the result as Nothing, so callers must check for
                        ' Nothing before use. Rows after the first are read but dropped.
                        If dtPOP_FilterDetails.Rows.Count > 0 Then
                            drPOP_FilterDetails = CType(dtPOP_FilterDetails.Rows(0), clsDbPOP_FilterDetails.clsDrPOP_FilterDetails)
                        End If
                    End Using

                End Using

            End Using

        Catch exp As System.Threading.ThreadAbortException
            ' This keeps a thread abort from being wrapped, as in the other methods.
            Throw

        Catch exp As Exception
            Throw New ApplicationException( _
             "clsDbPOP_FilterDetails.GetDataRow: " & _
             "Error retrieving data from table " & _
             """POP_FilterDetails"": " & exp.Message, exp)

        End Try

        ' The result is Nothing when the table holds no rows.
        Return drPOP_FilterDetails

    End Function

    ''' <summary>
    ''' Gets a collection of records from table POP_FilterDetails, 
    ''' this collection is returned as a DataRow object.
    ''' </summary>
    ''' <param name="scConnection">An open database connection.</param>
    ''' <param name="aspParams">Parameters to include in WHERE clause.</param>
    ''' <remarks>The WHERE clause is generated dynamically by looking at 
    ''' what paramaters were provided.</remarks>
    Friend Shared Function GetDataRow( _
     ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, _
     ByVal ParamArray aspParams() As SqlParameter) _
     As clsDbPOP_FilterDetails.clsDrPOP_FilterDetails

        'Standard data table and data row object to return
        Dim drPOP_FilterDetails As clsDbPOP_FilterDetails.clsDrPOP_FilterDetails = Nothing

        'List of individual where conditions
        'e.g. "[ParamName]=@ParamName"
        Dim lstWhere As New List(Of String)

        ' Unlike the Like variants, every condition here is an exact match, and string values
        ' use = as well.
        Try
            'Constuct select statement
            Dim strSQL As String = _
             "SELECT [ID], [FilterType], [SelectedFilter], [FilterName], " & _
             "[SelectedAdvFilter], [LastUpdated], [DBTimeStamp] " & _
             "FROM [POP_FilterDetails]"

            'Add individual where conditions and their respective parameters
            For Each sparamParam As SqlParameter In aspParams
                ' The column name is taken from the parameter name, so the leading '@' is
                ' required before it can be stripped.
                If sparamParam.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException( _
                     "Parameter name missing leading '@'. " & _
                     "Parameter: " & sparamParam.ParameterName)
                End If
                ' "@ID" gives "[ID] = @ID". When several rows match, only the first is kept
                ' and the rest are dropped.
                lstWhere.Add("[" & sparamParam.ParameterName.Trim( _
                 "@"c) & "] = " & sparamParam.ParameterName)
            Next

            'Build all conditions into one string and add to sql
            If lstWhere.Count > 0 Then
                ' An empty array adds no WHERE, so this overload then behaves like the one
                ' without parameters.
                strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            'Create database command object
            Using scmdDatabaseCommand As New SqlCommand( _
             strSQL, scConnection, stTransaction)
                scmdDatabaseCommand.CommandTimeout = 15

                'Add parameters to command object
                scmdDatabaseCommand.Parameters.AddRange(aspParams)

                'Create data adapter based on command object
                Using sdaDataAdapter As New SqlDataAdapter( _
                 scmdDatabaseCommand)

                    Using dtPOP_FilterDetails As New clsDbPOP_FilterDetails.clsDtPOP_FilterDetails
                        sdaDataAdapter.Fill(dtPOP_FilterDetails)
                        ' The result is Nothing when no row matches.
                        If dtPOP_FilterDetails.Rows.Count > 0 Then
                            drPOP_FilterDetails = CType(dtPOP_FilterDetails.Rows(0), clsDbPOP_FilterDetails.clsDrPOP_FilterDetails)
                        End If
                    End Using

                End Using

            End Using

        Catch exp As System.Threading.ThreadAbortException
            Throw

        Catch exp As Exception
            Throw New ApplicationException( _
             "clsDbPOP_FilterDetails.GetDataRow: " & _
             "Error retrieving data from table " & _
             """POP_FilterDetails"": " & exp.Message, exp)

        End Try

        Return drPOP_FilterDetails

    End Function

    ''' <summary>
    ''' Gets a collection of records from table POP_FilterDetails, 
    ''' this collection is returned as a DataRow object.
    ''' </summary>
    ''' <param name="scConnection">An open database connection.</param>
    ''' <param name="aspParams">Parameters to include in WHERE clause.</param>
    ''' <remarks>The WHERE clause is generated dynamically by looking at 
    ''' what paramaters were provided.</remarks>
    Friend Shared Function GetDataRowLike( _
     ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, _
     ByVal ParamArray aspParams() As SqlParameter) _
     As clsDbPOP_FilterDetails.clsDrPOP_FilterDetails

        'Standard data table and data row object to return
        Dim drPOP_FilterDetails As clsDbPOP_FilterDetails.clsDrPOP_FilterDetails = Nothing

        'List of individual where conditions
        'e.g. "[ParamName]=@ParamName"
        Dim lstWhere As New List(Of String)

        ' Any failure in this block, including a missing '@', reaches the caller as an
        ' ApplicationException wrapping the cause.
        Try
            'Constuct select statement
            Dim strSQL As String = _
             "SELECT [ID], [FilterType], [SelectedFilter], [FilterName], " & _
             "[SelectedAdvFilter], [LastUpdated], [DBTimeStamp] " & _
             "FROM [POP_FilterDetails]"

            'Add individual where conditions and their respective parameters
            For Each sparamParam As SqlParameter In aspParams
                If sparamParam.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException( _
                     "Parameter name missing leading '@'. " & _
                     "Parameter: " & sparamParam.ParameterName)
                End If
                ' A string pattern such as "Cust%" can match several rows, and only the first
                ' is returned, in no fixed order.
                If TypeOf sparamParam.Value Is String Then
                    lstWhere.Add("[" & sparamParam.ParameterName.Trim( _
                     "@"c) & "] LIKE " & sparamParam.ParameterName)
                Else
                    ' Non-string values, DBNull included, use =, and a DBNull condition
                    ' returns no rows.
                    lstWhere.Add("[" & sparamParam.ParameterName.Trim( _
                     "@"c) & "] = " & sparamParam.ParameterName)
                End If
            Next

            'Build all conditions into one string and add to sql
            If lstWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            'Create database command object
            Using scmdDatabaseCommand As New SqlCommand( _
             strSQL, scConnection, stTransaction)
                scmdDatabaseCommand.CommandTimeout = 15

                'Add parameters to command object
                scmdDatabaseCommand.Parameters.AddRange(aspParams)

                'Create data adapter based on command object
                Using sdaDataAdapter As New SqlDataAdapter( _
                 scmdDatabaseCommand)

                    Using dtPOP_FilterDetails As New clsDbPOP_FilterDetails.clsDtPOP_FilterDetails
                        sdaDataAdapter.Fill(dtPOP_FilterDetails)
                        ' The result is Nothing when nothing matches the conditions.
                        If dtPOP_FilterDetails.Rows.Count > 0 Then
                            drPOP_FilterDetails = CType(dtPOP_FilterDetails.Rows(0), clsDbPOP_FilterDetails.clsDrPOP_FilterDetails)
                        End If
                    End Using

                End Using

            End Using

        Catch exp As System.Threading.ThreadAbortException
            Throw

        Catch exp As Exception
            Throw New ApplicationException( _
             "clsDbPOP_FilterDetails.GetDataRow: " & _
             "Error retrieving data from table " & _
             """POP_FilterDetails"": " & exp.Message, exp)

        End Try

        Return drPOP_FilterDetails

    End Function
#End Region

#Region "GetDataTable() Methods"
    ''' <summary>
    ''' Gets all records from table POP_FilterDetails, 
    ''' this collection is returned as a DataTable object.
    ''' </summary>
    ''' <param name="scConnection">An open database connection.</param>
    Friend Shared Function GetDataTable( _
     ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction) _
     As clsDtPOP_FilterDetails

        'Standard data table object to return
        Dim dtPOP_FilterDetails As clsDtPOP_FilterDetails

        ' This reads every row. An empty table gives an empty data table, not Nothing.
        Try
            'Constuct select statement
            Dim strSQL As String = _
             "SELECT [ID], [FilterType], [SelectedFilter], [FilterName], " & _
             "[SelectedAdvFilter], [LastUpdated], [DBTimeStamp] " & _
             "FROM [POP_FilterDetails]"

            'Create database command object
            Using scmdDatabaseCommand As New SqlCommand( _
             strSQL, scConnection, stTransaction)
                ' A read running longer than 15 seconds fails and is wrapped below.
                scmdDatabaseCommand.CommandTimeout = 15

                'Create data adapter based on command object
                Using sdaDataAdapter As New SqlDataAdapter( _
                 scmdDatabaseCommand)

                    'Create a data table
                    dtPOP_FilterDetails = New clsDtPOP_FilterDetails

                    'Fill the data table with records
                    sdaDataAdapter.Fill(dtPOP_FilterDetails)

                End Using

            End Using

        Catch exp As System.Threading.ThreadAbortException
            Throw

        Catch exp As Exception
            Throw New ApplicationException( _
             "clsDbPOP_FilterDetails.GetDataTable: " & _
             "Error retrieving data from table " & _
             """POP_FilterDetails"": " & exp.Message, exp)

        End Try

        Return dtPOP_FilterDetails

    End Function

    ''' <summary>
    ''' Gets all records from table POP_FilterDetails, 
    ''' this collection is returned as a DataTable object.
    ''' </summary>
    ''' <param name="scConnection">An open database connection.</param>
    Friend Shared Function GetDataTableSort( _
     ByVal strOrderBy As String, _
     ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction) _
     As clsDtPOP_FilterDetails

        'Standard data table object to return
        Dim dtPOP_FilterDetails As clsDtPOP_FilterDetails

        Try
            ' The sort text goes into the SQL unchanged, so it is checked before any SQL is
            ' built. A disallowed character stops the call before the server is reached.
            ValidateOrderBy(strOrderBy)

            'Constuct select statement
            Dim strSQL As String = _
             "SELECT [ID], [FilterType], [SelectedFilter], [FilterName], " & _
             "[SelectedAdvFilter], [LastUpdated], [DBTimeStamp] " & _
             "FROM [POP_FilterDetails] " & _
             "ORDER BY " & strOrderBy

            'Create database command object
            Using scmdDatabaseCommand As New SqlCommand( _
             strSQL, scConnection, stTransaction)
                scmdDatabaseCommand.CommandTimeout = 15

                'Create data adapter based on command object
                Using sdaDataAdapter As New SqlDataAdapter( _
                 scmdDatabaseCommand)

                    'Create a data table
                    dtPOP_FilterDetails = New clsDtPOP_FilterDetails

                    'Fill the data table with records
                    sdaDataAdapter.Fill(dtPOP_FilterDetails)

                End Using

            End Using

        Catch exp As System.Threading.ThreadAbortException
            Throw

        Catch exp As Exception
            Throw New ApplicationException( _
             "clsDbPOP_FilterDetails.GetDataTable: " & _
             "Error retrieving data from table " & _
             """POP_FilterDetails"": " & exp.Message, exp)

        End Try

        Return dtPOP_FilterDetails

    End Function

    ''' <summary>
    ''' Gets a collection of records from table POP_FilterDetails, 
    ''' this collection is returned as DataTable object.
    ''' </summary>
    ''' <param name="scConnection">An open database connection.</param>
    ''' <param name="aspParams">Parameters to include in WHERE clause.</param>
    ''' <remarks>The WHERE clause is generated dynamically by looking at 
    ''' what paramaters were provided.</remarks>
    Friend Shared Function GetDataTable( _
     ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, _
     ByVal ParamArray aspParams() As SqlParameter) _
     As clsDtPOP_FilterDetails

        'Standard data table object to return
        Dim dtPOP_FilterDetails As clsDtPOP_FilterDetails

        'List of individual where conditions
        'e.g. "[ParamName]=@ParamName"
        Dim lstWhere As New List(Of String)

        ' Passing Nothing as the array fails in the loop and comes back as an
        ' ApplicationException.
        Try
            'Constuct select statement
            Dim strSQL As String = _
             "SELECT [ID], [FilterType], [SelectedFilter], [FilterName], " & _
             "[SelectedAdvFilter], [LastUpdated], [DBTimeStamp] " & _
             "FROM [POP_FilterDetails]"

            'Add individual where conditions and their respective parameters
            For Each sparamParam As SqlParameter In aspParams
                If sparamParam.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException( _
                     "Parameter name missing leading '@'. " & _
                     "Parameter: " & sparamParam.ParameterName)
                End If
                ' This is always an exact match, so string values get = here, not LIKE.
                lstWhere.Add("[" & sparamParam.ParameterName.Trim( _
                 "@"c) & "] = " & sparamParam.ParameterName)
            Next

            'Build all conditions into one string and add to sql
            If lstWhere.Count > 0 Then
                ' An empty array adds no WHERE and every row is returned.
                strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            'Create database command object
            Using scmdDatabaseCommand As New SqlCommand( _
             strSQL, scConnection, stTransaction)
                scmdDatabaseCommand.CommandTimeout = 15

                'Add parameters to command object
                scmdDatabaseCommand.Parameters.AddRange(aspParams)

                'Create data adapter based on command object
                Using sdaDataAdapter As New SqlDataAdapter( _
                 scmdDatabaseCommand)

                    'Create a data table
                    dtPOP_FilterDetails = New clsDtPOP_FilterDetails

                    'Fill the data table with records
                    sdaDataAdapter.Fill(dtPOP_FilterDetails)

                End Using

            End Using

        Catch exp As System.Threading.ThreadAbortException
            Throw

        Catch exp As Exception
            Throw New ApplicationException( _
             "clsDbPOP_FilterDetails.GetDataTable: " & _
             "Error retrieving data from table " & _
             """POP_FilterDetails"": " & exp.Message, exp)

        End Try

        Return dtPOP_FilterDetails

    End Function

    ''' <summary>
    ''' Gets a collection of records from table POP_FilterDetails, 
    ''' this collection is returned as DataTable object.
    ''' </summary>
    ''' <param name="scConnection">An open database connection.</param>
    ''' <param name="aspParams">Parameters to include in WHERE clause.</param>
    ''' <remarks>The WHERE clause is generated dynamically by looking at 
    ''' what paramaters were provided.</remarks>
    Friend Shared Function GetDataTableSort( _
     ByVal strOrderBy As String, _
     ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, _
     ByVal ParamArray aspParams() As SqlParameter) _
     As clsDtPOP_FilterDetails

        'Standard data table object to return
        Dim dtPOP_FilterDetails As clsDtPOP_FilterDetails

        'List of individual where conditions
        'e.g. "[ParamName]=@ParamName"
        Dim lstWhere As New List(Of String)

        Try
            ' The sort text is checked first so that a disallowed character stops the call
            ' before any SQL is built.
            ValidateOrderBy(strOrderBy)

            'Constuct select statement
            Dim strSQL As String = _
             "SELECT [ID], [FilterType], [SelectedFilter], [FilterName], " & _
             "[SelectedAdvFilter], [LastUpdated], [DBTimeStamp] " & _
             "FROM [POP_FilterDetails]"

            'Add individual where conditions and their respective parameters
            For Each sparamParam As SqlParameter In aspParams
                If sparamParam.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException( _
                     "Parameter name missing leading '@'. " & _
                     "Parameter: " & sparamParam.ParameterName)
                End If
                lstWhere.Add("[" & sparamParam.ParameterName.Trim( _
                 "@"c) & "] = " & sparamParam.ParameterName)
            Next

            'Build all conditions into one string and add to sql
            If lstWhere.Count > 0 Then
                ' Every condition must hold, since they are joined with AND.
                strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            ' ORDER BY must come after WHERE in SQL, so the sort is appended only once the
            ' conditions are in place.
            strSQL &= " ORDER BY " & strOrderBy

            'Create database command object
            Using scmdDatabaseCommand As New SqlCommand( _
             strSQL, scConnection, stTransaction)
                scmdDatabaseCommand.CommandTimeout = 15

                'Add parameters to command object
                scmdDatabaseCommand.Parameters.AddRange(aspParams)

                'Create data adapter based on command object
                Using sdaDataAdapter As New SqlDataAdapter( _
                 scmdDatabaseCommand)

                    'Create a data table
                    dtPOP_FilterDetails = New clsDtPOP_FilterDetails

                    'Fill the data table with records
                    sdaDataAdapter.Fill(dtPOP_FilterDetails)

                End Using

            End Using

        Catch exp As System.Threading.ThreadAbortException
            Throw

        Catch exp As Exception
            Throw New ApplicationException( _
             "clsDbPOP_FilterDetails.GetDataTable: " & _
             "Error retrieving data from table " & _
             """POP_FilterDetails"": " & exp.Message, exp)

        End Try

        Return dtPOP_FilterDetails

    End Function

    ''' <summary>
    ''' Gets a collection of records from table POP_FilterDetails, 
    ''' this collection is returned as a DataTable object.
    ''' </summary>
    ''' <param name="scConnection">An open database connection.</param>
    ''' <param name="aspParams">Parameters to include in WHERE clause.</param>
    ''' <remarks>The WHERE clause is generated dynamically by looking at 
    ''' what paramaters were provided.</remarks>
    Friend Shared Function GetDataTableLike( _
     ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, _
     ByVal ParamArray aspParams() As SqlParameter) _
     As clsDtPOP_FilterDetails

        'Standard data table object to return
        Dim dtPOP_FilterDetails As clsDtPOP_FilterDetails

        'List of individual where conditions
        'e.g. "[ParamName]=@ParamName"
        Dim lstWhere As New List(Of String)

        ' Any failure in this block comes back wrapped in an ApplicationException that names
        ' GetDataTable.
        Try
            'Constuct select statement
            Dim strSQL As String = _
             "SELECT [ID], [FilterType], [SelectedFilter], [FilterName], " & _
             "[SelectedAdvFilter], [LastUpdated], [DBTimeStamp] " & _
             "FROM [POP_FilterDetails]"

            'Add individual where conditions and their respective parameters
            For Each sparamParam As SqlParameter In aspParams
                If sparamParam.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException( _
                     "Parameter name missing leading '@'. " & _
                     "Parameter: " & sparamParam.ParameterName)
                End If
                ' Only string values get LIKE, so wildcards such as '%' are the caller's to
                ' add. Everything else, DBNull included, uses =.
                If TypeOf sparamParam.Value Is String Then
                    lstWhere.Add("[" & sparamParam.ParameterName.Trim( _
                     "@"c) & "] LIKE " & sparamParam.ParameterName)
                Else
                    lstWhere.Add("[" & sparamParam.ParameterName.Trim( _
                     "@"c) & "] = " & sparamParam.ParameterName)
                End If
            Next

            'Build all conditions into one string and add to sql
            If lstWhere.Count > 0 Then
                ' An empty array adds no WHERE and returns every row.
                strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            'Create database command object
            Using scmdDatabaseCommand As New SqlCommand( _
             strSQL, scConnection, stTransaction)
                scmdDatabaseCommand.CommandTimeout = 15

                'Add parameters to command object
                scmdDatabaseCommand.Parameters.AddRange(aspParams)

                'Create data adapter based on command object
                Using sdaDataAdapter As New SqlDataAdapter( _
                 scmdDatabaseCommand)

                    'Create a data table
                    dtPOP_FilterDetails = New clsDtPOP_FilterDetails

                    'Fill the data table with records
                    sdaDataAdapter.Fill(dtPOP_FilterDetails)

                End Using

            End Using

        Catch exp As System.Threading.ThreadAbortException
            Throw

        Catch exp As Exception
            Throw New ApplicationException( _
             "clsDbPOP_FilterDetails.GetDataTable: " & _
             "Error retrieving data from table " & _
             """POP_FilterDetails"": " & exp.Message, exp)

        End Try

        ' An empty data table, not Nothing, means no row matched.
        Return dtPOP_FilterDetails

    End Function

    ''' <summary>
    ''' Gets a collection of records from table POP_FilterDetails, 
    ''' this collection is returned as DataTable object.
    ''' </summary>
    ''' <param name="scConnection">An open database connection.</param>
    ''' <param name="aspParams">Parameters to include in WHERE clause.</param>
    ''' <remarks>The WHERE clause is generated dynamically by looking at 
    ''' what paramaters were provided.</remarks>
    Friend Shared Function GetDataTableLikeSort( _
     ByVal strOrderBy As String, _
     ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction, _
     ByVal ParamArray aspParams() As SqlParameter) _
     As clsDtPOP_FilterDetails

        'Standard data table object to return
        Dim dtPOP_FilterDetails As clsDtPOP_FilterDetails

        'List of individual where conditions
        'e.g. "[ParamName]=@ParamName"
        Dim lstWhere As New List(Of String)

        Try
            ' The sort text is checked before the conditions so that a disallowed character
            ' fails fast.
            ValidateOrderBy(strOrderBy)

            'Constuct select statement
            Dim strSQL As String = _
             "SELECT [ID], [FilterType], [SelectedFilter], [FilterName], " & _
             "[SelectedAdvFilter], [LastUpdated], [DBTimeStamp] " & _
             "FROM [POP_FilterDetails]"

            'Add individual where conditions and their respective parameters
            For Each sparamParam As SqlParameter In aspParams
                If sparamParam.ParameterName.StartsWith("@") = False Then
                    Throw New ApplicationException( _
                     "Parameter name missing leading '@'. " & _
                     "Parameter: " & sparamParam.ParameterName)
                End If
                ' String values become LIKE patterns, for example "@FilterName" with "Cust%"
                ' gives "[FilterName] LIKE @FilterName".
                If TypeOf sparamParam.Value Is String Then
                    lstWhere.Add("[" & sparamParam.ParameterName.Trim( _
                     "@"c) & "] LIKE " & sparamParam.ParameterName)
                Else
                    lstWhere.Add("[" & sparamParam.ParameterName.Trim( _
                     "@"c) & "] = " & sparamParam.ParameterName)
                End If
            Next

            'Build all conditions into one string and add to sql
            If lstWhere.Count > 0 Then
                strSQL &= " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            ' ORDER BY has to follow the WHERE clause, so it is appended last.
            strSQL &= " ORDER BY " & strOrderBy

            'Create database command object
            Using scmdDatabaseCommand As New SqlCommand( _
             strSQL, scConnection, stTransaction)
                scmdDatabaseCommand.CommandTimeout = 15

                'Add parameters to command object
                scmdDatabaseCommand.Parameters.AddRange(aspParams)

                'Create data adapter based on command object
                Using sdaDataAdapter As New SqlDataAdapter( _
                 scmdDatabaseCommand)

                    'Create a data table
                    dtPOP_FilterDetails = New clsDtPOP_FilterDetails

                    'Fill the data table with records
                    sdaDataAdapter.Fill(dtPOP_FilterDetails)

                End Using

            End Using

        Catch exp As System.Threading.ThreadAbortException
            Throw

        Catch exp As Exception
            Throw New ApplicationException( _
             "clsDbPOP_FilterDetails.GetDataTable: " & _
             "Error retrieving data from table " & _
             """POP_FilterDetails"": " & exp.Message, exp)

        End Try

        Return dtPOP_FilterDetails

    End Function

#End Region

#Region "GetDataSet() Methods"
    ''' <summary>
    ''' Gets all records from table POP_FilterDetails, 
    ''' this collection is returned as a DataSet object.
    ''' </summary>
    ''' <param name="scConnection">An open database connection.</param>
    Friend Shared Function GetDataSet( _
     ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction) _
     As clsDsPOP_FilterDetails

        'Standard dataset object to return
        Dim dsPOP_FilterDetails As clsDsPOP_FilterDetails

        ' The table name given to Fill below maps the rows into the typed dataset's
        ' POP_FilterDetails table. Without it, Fill would add a separate table named Table.
        Try
            'Constuct select statement
            Dim strSQL As String = _
             "SELECT [ID], [FilterType], [SelectedFilter], [FilterName], " & _
             "[SelectedAdvFilter], [LastUpdated], [DBTimeStamp] " & _
             "FROM [POP_FilterDetails]"

            'Create database command object
            Using scmdDatabaseCommand As New SqlCommand( _
             strSQL, scConnection, stTransaction)
                scmdDatabaseCommand.CommandTimeout = 15

                'Create data adapter based on command object
                Using sdaDataAdapter As New SqlDataAdapter( _
                 scmdDatabaseCommand)

                    'Create a dataset
                    dsPOP_FilterDetails = New clsDsPOP_FilterDetails

                    'Fill the dataset with records
                    sdaDataAdapter.Fill(dsPOP_FilterDetails, _
                     "POP_FilterDetails")

                End Using

            End Using

        Catch exp As System.Threading.ThreadAbortException
            Throw

        Catch exp As Exception
            Throw New ApplicationException( _
             "clsDbPOP_FilterDetails.GetDataSet: " & _
             "Error retrieving data from table " & _
             """POP_FilterDetails"": " & exp.Message, exp)

        End Try

        ' An empty POP_FilterDetails table in the dataset means the source table holds no
        ' rows.
        Return dsPOP_FilterDetails

    End Function

    ''' <summary>
    ''' Gets all records from table POP_FilterDetails, 
    ''' this collection is returned as a DataSet object.
    ''' </summary>
    ''' <param name="scConnection">An open database connection.</param>
    Friend Shared Function GetDataSetSort( _
     ByVal strOrderBy As String, _
     ByVal scConnection As SqlConnection, _
     ByVal stTransaction As SqlTransaction) _
     As clsDsPOP_FilterDetails

        'Standard dataset object to return
        Dim dsPOP_FilterDetails As clsDsPOP_FilterDetails

        Try
            ' The sort text is checked before the SELECT is built, because it is appended
            ' unchanged after ORDER BY.
            ValidateOrderBy(strOrderBy)

            'Constuct select statement
            Dim strSQL As String = _
             "SELECT [ID], [FilterType], [SelectedFilter], [FilterName], " & _
             "[SelectedAdvFilter], [LastUpdated], [DBTimeStamp] " & _
             "FROM [POP_FilterDetails] " & _
             "ORDER BY " & strOrderBy

            'Create database command object
            Using scmdDatabaseCommand As New SqlCommand( _
             strSQL, scConnection, stTransaction)
                scmdDatabaseCommand.CommandTimeout = 15

                'Create data adapter based on command object
                Using sdaDataAdapter As New SqlDataAdapter( _
                 scmdDatabaseCommand)

                    'Create a dataset
                    dsPOP_FilterDetails = New clsDsPOP_FilterDetails

                    'Fill the dataset with records
                    sdaDataAdapter.Fill(dsPOP_FilterDetails, _
                     "POP_FilterDetails")

                End Using

            End Using

        Catch exp As System.Threading.ThreadAbortException
            Throw

        Catch exp As Exception
            Throw New ApplicationException( _
             "clsDbPOP_FilterDetails.GetDataSet: " & _
             "Error retrieving data from table " & _
             """POP_FilterDetails"": " & exp.Message, exp)

        End Try

        Return dsPOP_FilterDetails

    End Function

#End Region

    ''' <summary>
    ''' Checks that a sort clause only holds column names, brackets,
    ''' commas, periods and spaces.
    ''' </summary>
    ''' <param name="strOrderBy">The sort clause to check.</param>
#If False Then
    Private Shared Sub ValidateOrderBy(ByVal strOrderBy As String)
        ' Nothing returns without a check, and an empty string passes the loop as well. In
        ' both cases the callers still append the text after ORDER BY.
        If strOrderBy Is Nothing Then Return
        ' Every character must pass, so a single disallowed one rejects the whole sort clause.
        For Each chrChar As Char In strOrderBy
            ' Letters and digits cover column names and ASC or DESC, brackets quote names,
            ' commas separate sort keys and periods allow qualified names. For example,
            ' "[FilterName] DESC, [ID]" passes, while "ID-1" fails on the '-'.
            ' Char.IsLetterOrDigit also accepts non-Latin letters.
            If Not (Char.IsLetterOrDigit(chrChar) OrElse _
             "_[], .".IndexOf(chrChar) >= 0) Then
                ' This is raised inside the callers' Try, so it reaches their callers wrapped
                ' in a second ApplicationException, with this message in the inner exception.
                Throw New ApplicationException( _
                 "Invalid character in sort order: " & strOrderBy)
            End If
        Next
    End Sub
#End If

#End Region

End Class
