Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbVisaNetBatch

    #Region "Methods for retrieving DataTable and DataSet"

    ''' <summary>
    ''' Check that an "ORDER BY" clause only names columns of the "VisaNetBatch" table.
    ''' </summary>
    Private Shared Function CheckOrderBy(ByVal strOrderBy As String) As String
        ' A null or empty sort string is returned as "(SELECT NULL)", which the caller can append
        ' after "ORDER BY" and which leaves the rows in no particular order.
        If String.IsNullOrEmpty(strOrderBy) Then Return "(SELECT NULL)"

        ' These names must stay in step with the SELECT column lists below. A column that is
        ' selected but missing here cannot be sorted on. The lookup ignores case, so "storeid" is
        ' accepted.
        Dim astrColumns() As String = {"ID", "StoreID", "RequestTerminalNumber", "RequestTransmissionDate", "RequestBatchNumber", "ResponseRecordFormat", "ResponseApplicationType", "ResponseX25RoutingID", "ResponseRecordType", "ResponseBatchRecordCount", "ResponseBatchNetDeposit", "ResponseBatchResponseCode", "ResponseBatchNumber", "ResponseBatchResponseText", "DBTimeStamp"}

        ' Each comma-separated part is checked on its own. A trailing comma leaves an empty part,
        ' which fails the pattern, so "ID," throws.
        For Each strPart As String In strOrderBy.Split(","c)
            ' A part must be one word of letters, digits or underscores, with optional square
            ' brackets, then nothing or ASC or DESC in any case. "[StoreID] desc" passes, while an
            ' expression such as "ID + 1" or a qualified name such as "VisaNetBatch.ID" fails.
            Dim objMatch As Match = Regex.Match(strPart.Trim(), "^\[?(\w+)\]?(\s+(ASC|DESC))?$", RegexOptions.IgnoreCase)
            ' Only group 1, the bare column name, is looked up, so brackets and direction never
            ' affect the match.
            If Not objMatch.Success OrElse Not astrColumns.Contains(objMatch.Groups(1).Value, StringComparer.OrdinalIgnoreCase) Then
                ' The message holds the whole sort string, not just the failing part. This runs
                ' inside each retrieval method's Try, so callers receive it wrapped in a second
                ' ApplicationException.
                Throw New ApplicationException("Invalid sort order: " & strOrderBy)
            End If
        Next

        ' The caller's string is returned, not a rebuilt one, so its spacing, brackets and case
        ' reach the SQL exactly as written.
        Return strOrderBy
    End Function

    ''' <summary>
    ''' Retrieve all records from the "VisaNetBatch" table into a DataTable.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String) As clsDtVisaNetBatch
        ' This stays Nothing until the adapter block runs. Every failure after that throws, so a
        ' normal return always carries a table, which may hold zero rows.
        Dim objDtVisaNetBatch As clsDtVisaNetBatch = Nothing

        ' The Try also covers building the SQL, so a rejected sort string surfaces as the wrapped
        ' exception from the Catch below, before any connection is opened.
        Try
            ' define the SQL SELECT statement
            Dim strSelect As String = "SELECT [ID], [StoreID], [RequestTerminalNumber], [RequestTransmissionDate], [RequestBatchNumber], [ResponseRecordFormat], [ResponseApplicationType], [ResponseX25RoutingID], [ResponseRecordType], [ResponseBatchRecordCount], [ResponseBatchNetDeposit], [ResponseBatchResponseCode], [ResponseBatchNumber], [ResponseBatchResponseText], [DBTimeStamp] " & _
                                       "FROM [VisaNetBatch] " & _
                                       "ORDER BY " & CheckOrderBy(strOrderBy)

            'create the database connection the "using" block will close and dispose of the connection for us 
            Using cn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                ' Fill leaves a connection it finds open still open, so the Close below and the
                ' end of the Using block are what release it.
                cn.Open()

                'create the database command, the "using" block will close and dispose of the command for us
                Using cmd As New SqlCommand(strSelect, cn)
                    ' The timeout is fifteen seconds, half the SqlCommand default of 30. A slower
                    ' query fails with a SqlException, which the Catch below wraps.
                    cmd.CommandTimeout = 15

                    'define a new DataAdapter object
                    Using objDataAdapter As New SqlDataAdapter(cmd)

                        'define a new DataTable
                        objDtVisaNetBatch = New clsDtVisaNetBatch

                        'populate the DataTable
                        objDataAdapter.Fill(objDtVisaNetBatch)

                    End Using  'objDataAdapter

                End Using  'cmd - command disposed here

                ' close the connection
                cn.Close()

            End Using  'cn - connection disposed here

        Catch objException As System.Threading.ThreadAbortException
            'a ThreadAbortException often gets triggered by using a response.redirect
            Throw

        Catch objException As Exception
            ' Every failure, including the sort check, is rethrown as one ApplicationException
            ' with the original as InnerException. All DataTable overloads use this same text
            ' naming GetDataTable, so only the stack trace shows which one ran.
            Throw New ApplicationException("clsDbVisaNetBatch.GetDataTable: Error retrieving data from table ""VisaNetBatch"": " & objException.Message, objException)
        End Try

        Return objDtVisaNetBatch
    End Function

    ''' <summary>
    ''' Retrieve selected records from the "VisaNetBatch" table into a DataTable.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal ParamArray aspParams() As SqlParameter) As clsDtVisaNetBatch
        ' Rows must equal every parameter. With no parameters there is no WHERE clause and the
        ' whole table comes back.
        Dim objDtVisaNetBatch As clsDtVisaNetBatch = Nothing

        Try
            ' define a List to hold the Where conditions 
            Dim lstWhere As New List(Of String)

            ' define the SQL SELECT statement
            Dim strSelect As String = "SELECT [ID], [StoreID], [RequestTerminalNumber], [RequestTransmissionDate], [RequestBatchNumber], [ResponseRecordFormat], [ResponseApplicationType], [ResponseX25RoutingID], [ResponseRecordType], [ResponseBatchRecordCount], [ResponseBatchNetDeposit], [ResponseBatchResponseCode], [ResponseBatchNumber], [ResponseBatchResponseText], [DBTimeStamp] " & _
                                       "FROM [VisaNetBatch]"

            ' note: add "ORDER BY" clause sorts the database records before the DataTable is populated

            ' iterate through the passed SqlParameters and add them to the "Where" collection
            For Each sp As SqlParameter In aspParams

                ' check that the parameter name is prepended with "@"
                If Not sp.ParameterName.StartsWith("@") Then
                    ' This is thrown before any connection is opened. The name without its "@"
                    ' becomes the column name, so "@StoreID" filters [StoreID], and a name that is
                    ' no column of the table makes Fill fail with a SqlException.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                                sp.ParameterName)
                Else
                    'add the condition
                    ' for "=" 
                    lstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)

                End If

            Next

            'add the where clause on (only if we have something to add)
            If lstWhere.Count > 0 Then
                ' Conditions are joined with AND, so each parameter narrows the result. "@StoreID"
                ' and "@RequestBatchNumber" give WHERE [StoreID] = @StoreID AND
                ' [RequestBatchNumber] = @RequestBatchNumber.
                strSelect += " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            'create the database connection the "using" block will close and dispose of the connection for us 
            Using cn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cn.Open()

                'create the database command, the "using" block will close and dispose of the command for us
                Using cmd As New SqlCommand(strSelect, cn)
                    ' The caller's own SqlParameter objects are added below. A SqlParameter can
                    ' belong to only one parameter collection, so passing the same objects again
                    ' in a later call throws an ArgumentException. Callers must pass new parameter
                    ' objects each time.
                    cmd.CommandTimeout = 15

                    ' add parameters
                    cmd.Parameters.AddRange(aspParams)

                    'define a new DataAdapter object
                    Using objDataAdapter As New SqlDataAdapter(cmd)

                        'define a new DataTable
                        objDtVisaNetBatch = New clsDtVisaNetBatch

                        'populate the DataTable
                        objDataAdapter.Fill(objDtVisaNetBatch)

                    End Using  'objDataAdapter

                End Using  'cmd - command disposed here

                ' close the connection
                cn.Close()

            End Using  'cn - connection disposed here

        Catch objException As System.Threading.ThreadAbortException
            'a ThreadAbortException often gets triggered by using a response.redirect
            Throw

        Catch objException As Exception
            Throw New ApplicationException("clsDbVisaNetBatch.GetDataTable: Error retrieving data from table ""VisaNetBatch"": " & objException.Message, objException)
        End Try

        ' A normal return always carries a table, because every failure above throws instead.
        Return objDtVisaNetBatch
    End Function

    ''' <summary>
    ''' Retrieve selected records from the "VisaNetBatch" table into a DataTable.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDtVisaNetBatch
        ' This works like GetDataTable, with the checked sort string appended after the filters.
        Dim objDtVisaNetBatch As clsDtVisaNetBatch = Nothing

        Try
            ' define a List to hold the Where conditions
            Dim lstWhere As New List(Of String)

            ' define the SQL SELECT statement
            Dim strSelect As String = "SELECT [ID], [StoreID], [RequestTerminalNumber], [RequestTransmissionDate], [RequestBatchNumber], [ResponseRecordFormat], [ResponseApplicationType], [ResponseX25RoutingID], [ResponseRecordType], [ResponseBatchRecordCount], [ResponseBatchNetDeposit], [ResponseBatchResponseCode], [ResponseBatchNumber], [ResponseBatchResponseText], [DBTimeStamp] " & _
                                       "FROM [VisaNetBatch]"

            ' iterate through the passed SqlParameters and add them to the "WHERE" collection
            For Each sp As SqlParameter In aspParams

                ' check that the parameter name is prepended with "@"
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                                sp.ParameterName)
                Else
                    'add the condition
                    ' for "=" 
                    lstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)

                End If

            Next

            'add the where clause on (only if we have something to add)
            If lstWhere.Count > 0 Then
                ' The WHERE text must be in place before the ORDER BY below is appended, because
                ' SQL Server requires WHERE to come first.
                strSelect += " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            ' append the "ORDER BY" clause to sort the recordset before the DataTable is populated
            strSelect += " ORDER BY " & CheckOrderBy(strOrderBy)

            'create the database connection the "using" block will close and dispose of the connection for us 
            Using cn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cn.Open()

                'create the database command, the "using" block will close and dispose of the command for us
                Using cmd As New SqlCommand(strSelect, cn)
                    ' A query running longer than fifteen seconds fails and is wrapped by the
                    ' Catch below.
                    cmd.CommandTimeout = 15

                    ' add parameters
                    cmd.Parameters.AddRange(aspParams)

                    'define a new DataAdapter object
                    Using objDataAdapter As New SqlDataAdapter(cmd)

                        'define a new DataTable
                        objDtVisaNetBatch = New clsDtVisaNetBatch

                        'populate the DataTable
                        objDataAdapter.Fill(objDtVisaNetBatch)

                    End Using  'objDataAdapter

                End Using  'cmd - command disposed here

                ' close the connection
                cn.Close()

            End Using  'cn - connection disposed here

        Catch objException As System.Threading.ThreadAbortException
            'a ThreadAbortException often gets triggered by using a response.redirect
            Throw

        Catch objException As Exception
            Throw New ApplicationException("clsDbVisaNetBatch.GetDataTable: Error retrieving data from table ""VisaNetBatch"": " & objException.Message, objException)
        End Try

        Return objDtVisaNetBatch
    End Function

    ''' <summary>
    ''' Retrieve selected records from the "VisaNetBatch" table into a DataTable.
    ''' </summary>
    Friend Shared Function GetDataTableLike(ByVal ParamArray aspParams() As SqlParameter) As clsDtVisaNetBatch
        ' This works like GetDataTable, except that string values are matched with LIKE instead of
        ' "=".
        Dim objDtVisaNetBatch As clsDtVisaNetBatch = Nothing

        Try
            ' define a List to hold the Where conditions
            Dim lstWhere As New List(Of String)

            ' define the SQL SELECT statement
            Dim strSelect As String = "SELECT [ID], [StoreID], [RequestTerminalNumber], [RequestTransmissionDate], [RequestBatchNumber], [ResponseRecordFormat], [ResponseApplicationType], [ResponseX25RoutingID], [ResponseRecordType], [ResponseBatchRecordCount], [ResponseBatchNetDeposit], [ResponseBatchResponseCode], [ResponseBatchNumber], [ResponseBatchResponseText], [DBTimeStamp] " & _
                                       "FROM [VisaNetBatch]"

            ' note: add "ORDER BY" clause sorts the database records before the DataTable is populated

            ' iterate through the passed SqlParameters and add them to the "WHERE" collection
            For Each sp As SqlParameter In aspParams

                ' check that the parameter name is prepended with "@"
                If Not sp.ParameterName.StartsWith("@") Then
                    ' The comparison below depends on the runtime type of Value. A String uses
                    ' LIKE, so the caller supplies wildcards such as "%" or "_", and "[" and "]"
                    ' are read as pattern characters too. Any other type, including Nothing or
                    ' DBNull, uses "=".
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                                sp.ParameterName)
                Else
                    'add the condition
                    If TypeOf sp.Value Is String Then
                        ' use "LIKE" when passing string values
                        lstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                    Else
                        ' otherwise, use "="
                        lstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                    End If

                End If

            Next

            'add the where clause on (only if we have something to add)
            If lstWhere.Count > 0 Then
                ' With "@StoreID" = 2 and "@ResponseBatchResponseText" = "A%", this gives WHERE
                ' [StoreID] = @StoreID AND [ResponseBatchResponseText] LIKE
                ' @ResponseBatchResponseText.
                strSelect += " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            'create the database connection the "using" block will close and dispose of the connection for us 
            Using cn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cn.Open()

                'create the database command, the "using" block will close and dispose of the command for us
                Using cmd As New SqlCommand(strSelect, cn)
                    ' The caller's parameters are attached below, so the same objects cannot be
                    ' reused in another call.
                    cmd.CommandTimeout = 15

                    ' add parameters
                    cmd.Parameters.AddRange(aspParams)

                    'define a new DataAdapter object
                    Using objDataAdapter As New SqlDataAdapter(cmd)

                        'define a new DataTable
                        objDtVisaNetBatch = New clsDtVisaNetBatch

                        'populate the DataTable
                        objDataAdapter.Fill(objDtVisaNetBatch)

                    End Using  'objDataAdapter

                End Using  'cmd - command disposed here

                ' close the connection
                cn.Close()

            End Using  'cn - connection disposed here

        Catch objException As System.Threading.ThreadAbortException
            'a ThreadAbortException often gets triggered by using a response.redirect
            Throw
        Catch objException As Exception
            Throw New ApplicationException("clsDbVisaNetBatch.GetDataTable: Error retrieving data from table ""VisaNetBatch"": " & objException.Message, objException)
        End Try

        Return objDtVisaNetBatch
    End Function

    ''' <summary>
    ''' Retrieve selected records from the "VisaNetBatch" table into a DataTable.
    ''' </summary>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDtVisaNetBatch
        ' This combines the LIKE rules of GetDataTableLike with the checked sort of
        ' GetDataTableSort.
        Dim objDtVisaNetBatch As clsDtVisaNetBatch = Nothing

        Try
            ' define a List to hold the Where conditions
            Dim lstWhere As New List(Of String)

            ' define the SQL SELECT statement
            Dim strSelect As String = "SELECT [ID], [StoreID], [RequestTerminalNumber], [RequestTransmissionDate], [RequestBatchNumber], [ResponseRecordFormat], [ResponseApplicationType], [ResponseX25RoutingID], [ResponseRecordType], [ResponseBatchRecordCount], [ResponseBatchNetDeposit], [ResponseBatchResponseCode], [ResponseBatchNumber], [ResponseBatchResponseText], [DBTimeStamp] " & _
                                       "FROM [VisaNetBatch]"

            ' iterate through the passed SqlParameters and add them to the "WHERE" collection
            For Each sp As SqlParameter In aspParams

                ' check that the parameter name is prepended with "@"
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                                sp.ParameterName)
                Else
                    'add the condition
                    If TypeOf sp.Value Is String Then
                        ' use "LIKE" when passing string values
                        lstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                    Else
                        ' otherwise, use "="
                        lstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                    End If

                End If

            Next

            'add the where clause on (only if we have something to add)
            If lstWhere.Count > 0 Then
                ' WHERE must precede the ORDER BY appended next.
                strSelect += " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            ' append the "ORDER BY" clause to sort our records before populating the DataTable
            strSelect += " ORDER BY " & CheckOrderBy(strOrderBy)

            'create the database connection the "using" block will close and dispose of the connection for us 
            Using cn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cn.Open()

                'create the database command, the "using" block will close and dispose of the command for us
                Using cmd As New SqlCommand(strSelect, cn)
                    cmd.CommandTimeout = 15

                    ' add parameters
                    cmd.Parameters.AddRange(aspParams)

                    'define a new DataAdapter object
                    Using objDataAdapter As New SqlDataAdapter(cmd)

                        'define a new DataTable
                        objDtVisaNetBatch = New clsDtVisaNetBatch

                        'populate the DataTable
                        objDataAdapter.Fill(objDtVisaNetBatch)

                    End Using  'objDataAdapter

                End Using  'cmd - command disposed here

                ' close the connection
                cn.Close()

            End Using  'cn - connection disposed here

        Catch objException As System.Threading.ThreadAbortException
            'a ThreadAbortException often gets triggered by using a response.redirect
            Throw
        Catch objException As Exception
            Throw New ApplicationException("clsDbVisaNetBatch.GetDataTable: Error retrieving data from table ""VisaNetBatch"": " & objException.Message, objException)
        End Try

        Return objDtVisaNetBatch
    End Function

    ''' <summary>
    ''' Retrieve all records from the "VisaNetBatch" table into a DataSet.
    ''' </summary>
    Friend Shared Function GetDataSet() As clsDsVisaNetBatch
        ' Rows are filled into the DataSet table named "VisaNetBatch", the name every DataSet
        ' overload uses, so callers read them under that name. A normal return always carries the
        ' DataSet, because every failure throws.
        Dim objDsVisaNetBatch As clsDsVisaNetBatch = Nothing

        Try
            ' define the SQL SELECT statement
            Dim strSelect As String = "SELECT [ID], [StoreID], [RequestTerminalNumber], [RequestTransmissionDate], [RequestBatchNumber], [ResponseRecordFormat], [ResponseApplicationType], [ResponseX25RoutingID], [ResponseRecordType], [ResponseBatchRecordCount], [ResponseBatchNetDeposit], [ResponseBatchResponseCode], [ResponseBatchNumber], [ResponseBatchResponseText], [DBTimeStamp] " & _
                                       "FROM [VisaNetBatch]"

            'create the database connection the "using" block will close and dispose of the connection for us 
            Using cn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cn.Open()

                'create the database command, the "using" block will close and dispose of the command for us
                Using cmd As New SqlCommand(strSelect, cn)
                    cmd.CommandTimeout = 15

                    'define a new DataAdapter object
                    Using objDataAdapter As New SqlDataAdapter(cmd)

                        'define a new DataSet
                        objDsVisaNetBatch = New clsDsVisaNetBatch

                        'populate the DataSet
                        objDataAdapter.Fill(objDsVisaNetBatch, "VisaNetBatch")

                    End Using  'objDataAdapter

                End Using  'cmd - command disposed here

                ' close the connection
                cn.Close()

            End Using  'cn - connection disposed here

        Catch objException As System.Threading.ThreadAbortException
            'a ThreadAbortException often gets triggered by using a response.redirect
            Throw

        Catch objException As Exception
            ' All DataSet overloads share this message naming GetDataSet, so the stack trace shows
            ' which one ran.
            Throw New ApplicationException("clsDbVisaNetBatch.GetDataSet: Error retrieving data from table ""VisaNetBatch"": " & objException.Message, objException)
        End Try

        'return the DataSet to the calling method
        Return objDsVisaNetBatch
    End Function

    ''' <summary>
    ''' Retrieve all records from the "VisaNetBatch" table into a DataSet.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsVisaNetBatch
        ' The sort string is checked inside the Try, before the connection opens, so a bad value
        ' is reported wrapped without touching the database.
        Dim objDsVisaNetBatch As clsDsVisaNetBatch = Nothing

        Try
            ' define the SQL SELECT statement
            Dim strSelect As String = "SELECT [ID], [StoreID], [RequestTerminalNumber], [RequestTransmissionDate], [RequestBatchNumber], [ResponseRecordFormat], [ResponseApplicationType], [ResponseX25RoutingID], [ResponseRecordType], [ResponseBatchRecordCount], [ResponseBatchNetDeposit], [ResponseBatchResponseCode], [ResponseBatchNumber], [ResponseBatchResponseText], [DBTimeStamp] " & _
                                       "FROM [VisaNetBatch] " & _
                                       "ORDER BY " & CheckOrderBy(strOrderBy)

            'create the database connection the "using" block will close and dispose of the connection for us 
            Using cn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cn.Open()

                'create the database command, the "using" block will close and dispose of the command for us
                Using cmd As New SqlCommand(strSelect, cn)
                    cmd.CommandTimeout = 15

                    'define a new DataAdapter object
                    Using objDataAdapter As New SqlDataAdapter(cmd)

                        'define a new DataSet
                        objDsVisaNetBatch = New clsDsVisaNetBatch

                        'populate the DataSet
                        objDataAdapter.Fill(objDsVisaNetBatch, "VisaNetBatch")

                    End Using  'objDataAdapter

                End Using  'cmd - command disposed here

                ' close the connection
                cn.Close()

            End Using  'cn - connection disposed here

        Catch objException As System.Threading.ThreadAbortException
            'a ThreadAbortException often gets triggered by using a response.redirect
            Throw

        Catch objException As Exception
            Throw New ApplicationException("clsDbVisaNetBatch.GetDataSet: Error retrieving data from table ""VisaNetBatch"": " & objException.Message, objException)
        End Try

        'return the DataSet to the calling method
        Return objDsVisaNetBatch
    End Function

#Region "Overloaded methods for retrieving DataSet"

    ''' <summary>
    ''' Retrieve selected records from the "VisaNetBatch" table into a DataSet.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal ParamArray aspParams() As SqlParameter) As clsDsVisaNetBatch
        ' Rows must equal every parameter, and the parameter name without "@" is the column. With
        ' no parameters the whole table is returned.
        Dim objDsVisaNetBatch As clsDsVisaNetBatch = Nothing

        Try
            ' define a List to hold the Where conditions
            Dim lstWhere As New List(Of String)

            ' define the SQL SELECT statement
            Dim strSelect As String = "SELECT [ID], [StoreID], [RequestTerminalNumber], [RequestTransmissionDate], [RequestBatchNumber], [ResponseRecordFormat], [ResponseApplicationType], [ResponseX25RoutingID], [ResponseRecordType], [ResponseBatchRecordCount], [ResponseBatchNetDeposit], [ResponseBatchResponseCode], [ResponseBatchNumber], [ResponseBatchResponseText], [DBTimeStamp] " & _
                                       "FROM [VisaNetBatch]"

            ' note: add "ORDER BY" clause sorts the database records before the DataSet is populated

            ' iterate through the passed SqlParameters and add them to the "Where" collection
            For Each sp As SqlParameter In aspParams

                ' check that the parameter name is prepended with "@"
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                                sp.ParameterName)
                Else
                    'add the condition
                    ' for "=" 
                    lstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)

                End If

            Next

            'add the where clause on (only if we have something to add)
            If lstWhere.Count > 0 Then
                strSelect += " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            'create the database connection the "using" block will close and dispose of the connection for us 
            Using cn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cn.Open()

                'create the database command, the "using" block will close and dispose of the command for us
                Using cmd As New SqlCommand(strSelect, cn)
                    ' The caller's parameter objects are attached below and cannot be passed to
                    ' another call afterwards.
                    cmd.CommandTimeout = 15

                    ' add parameters
                    cmd.Parameters.AddRange(aspParams)

                    'define a new DataAdapter object
                    Using objDataAdapter As New SqlDataAdapter(cmd)

                        'define a new DataSet
                        objDsVisaNetBatch = New clsDsVisaNetBatch

                        'populate the DataSet
                        objDataAdapter.Fill(objDsVisaNetBatch, "VisaNetBatch")

                    End Using  'objDataAdapter

                End Using  'cmd - command disposed here

                ' close the connection
                cn.Close()

            End Using  'cn - connection disposed here

        Catch objException As System.Threading.ThreadAbortException
            'a ThreadAbortException often gets triggered by using a response.redirect
            Throw

        Catch objException As Exception
            Throw New ApplicationException("clsDbVisaNetBatch.GetDataSet: Error retrieving data from table ""VisaNetBatch"": " & objException.Message, objException)
        End Try

        'return the DataSet to the calling method
        Return objDsVisaNetBatch
    End Function

    ''' <summary>
    ''' Retrieve selected records from the "VisaNetBatch" table into a DataSet.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDsVisaNetBatch
        ' These are equality filters as in GetDataSet, then the checked sort string.
        Dim objDsVisaNetBatch As clsDsVisaNetBatch = Nothing

        Try
            ' define a List to hold the Where conditions
            Dim lstWhere As New List(Of String)

            ' define the SQL SELECT statement
            Dim strSelect As String = "SELECT [ID], [StoreID], [RequestTerminalNumber], [RequestTransmissionDate], [RequestBatchNumber], [ResponseRecordFormat], [ResponseApplicationType], [ResponseX25RoutingID], [ResponseRecordType], [ResponseBatchRecordCount], [ResponseBatchNetDeposit], [ResponseBatchResponseCode], [ResponseBatchNumber], [ResponseBatchResponseText], [DBTimeStamp] " & _
                                       "FROM [VisaNetBatch]"

            ' iterate through the passed SqlParameters and add them to the "WHERE" collection
            For Each sp As SqlParameter In aspParams

                ' check that the parameter name is prepended with "@"
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                                sp.ParameterName)
                Else
                    'add the condition
                    ' for "=" 
                    lstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)

                End If

            Next

            'add the where clause on (only if we have something to add)
            If lstWhere.Count > 0 Then
                ' WHERE must be appended before ORDER BY for the SQL to be valid.
                strSelect += " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            ' append the "ORDER BY" clause to sort the recordset before the DataSet is populated
            strSelect += " ORDER BY " & CheckOrderBy(strOrderBy)

            'create the database connection the "using" block will close and dispose of the connection for us 
            Using cn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cn.Open()

                'create the database command, the "using" block will close and dispose of the command for us
                Using cmd As New SqlCommand(strSelect, cn)
                    cmd.CommandTimeout = 15

                    ' add parameters
                    cmd.Parameters.AddRange(aspParams)

                    'define a new DataAdapter object
                    Using objDataAdapter As New SqlDataAdapter(cmd)

                        'define a new DataSet
                        objDsVisaNetBatch = New clsDsVisaNetBatch

                        'populate the DataSet
                        objDataAdapter.Fill(objDsVisaNetBatch, "VisaNetBatch")

                    End Using  'objDataAdapter

                End Using  'cmd - command disposed here

                ' close the connection
                cn.Close()

            End Using  'cn - connection disposed here

        Catch objException As System.Threading.ThreadAbortException
            'a ThreadAbortException often gets triggered by using a response.redirect
            Throw

        Catch objException As Exception
            Throw New ApplicationException("clsDbVisaNetBatch.GetDataSet: Error retrieving data from table ""VisaNetBatch"": " & objException.Message, objException)
        End Try

        'return the DataSet to the calling method
        Return objDsVisaNetBatch
    End Function

    ''' <summary>
    ''' Retrieve selected records from the "VisaNetBatch" table into a DataSet.
    ''' </summary>
    Friend Shared Function GetDataSetLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsVisaNetBatch
        ' A String value is matched with LIKE, so wildcards come from the caller. Every other
        ' value, including Nothing or DBNull, is compared with "=".
        Dim objDsVisaNetBatch As clsDsVisaNetBatch = Nothing

        Try
            ' define a List to hold the Where conditions
            Dim lstWhere As New List(Of String)

            ' define the SQL SELECT statement
            Dim strSelect As String = "SELECT [ID], [StoreID], [RequestTerminalNumber], [RequestTransmissionDate], [RequestBatchNumber], [ResponseRecordFormat], [ResponseApplicationType], [ResponseX25RoutingID], [ResponseRecordType], [ResponseBatchRecordCount], [ResponseBatchNetDeposit], [ResponseBatchResponseCode], [ResponseBatchNumber], [ResponseBatchResponseText], [DBTimeStamp] " & _
                                       "FROM [VisaNetBatch]"

            ' note: add "ORDER BY" clause sorts the database records before the DataSet is populated

            ' iterate through the passed SqlParameters and add them to the "WHERE" collection
            For Each sp As SqlParameter In aspParams

                ' check that the parameter name is prepended with "@"
                If Not sp.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & _
                                sp.ParameterName)
                Else
                    'add the condition
                    If TypeOf sp.Value Is String Then
                        ' use "LIKE" when passing string values
                        lstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
                    Else
                        ' otherwise, use "="
                        lstWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
                    End If

                End If

            Next

            'add the where clause on (only if we have something to add)
            If lstWhere.Count > 0 Then
                ' Conditions are joined with AND, so a row must satisfy every LIKE and every "="
                ' at once.
                strSelect += " WHERE " & Join(lstWhere.ToArray, " AND ")
            End If

            'create the database connection the "using" block will close and dispose of the connection for us 
            Using cn As New SqlConnection(modDeclarations.Settings.RmsConnectionString)
                cn.Open()

                'create the database command, the "using" block will close and dispose of the command for us
                Using cmd As New SqlCommand(strSelect, cn)
                    ' The caller's parameters are attached below, so each call needs new parameter
                    ' objects.
                    cmd.CommandTimeout = 15

                    ' add parameters
                    cmd.Parameters.AddRange(aspParams)

                    'define a new DataAdapter object
                    Using objDataAdapter As New SqlDataAdapter(cmd)

                        'define a new DataSet
                        objDsVisaNetBatch = New clsDsVisaNetBatch

                        'populate the DataSet
                        objDataAdapter.Fill(objDsVisaNetBatch, "VisaNetBatch")

                    End Using  'objDataAdapter

                End Using  'cmd - command disposed here

                ' close the connection
                cn.Close()

            End Using  'cn - connection disposed here

        Catch objException As System.Threading.ThreadAbortException
            'a ThreadAbortException often gets triggered by using a response.redirect
            Throw

        Catch objException As Exception
            Throw New ApplicationException("clsDbVisaNetBatch.GetDataSet: Error retrieving data from table ""VisaNetBatch"": " & objException.Message, objException)
        End Try

        'return the DataSet to the calling method
        Return objDsVisaNetBatch
    End Function

    #End Region

    #End Region

End Class
