Partial Friend NotInheritable Class clsDbSecurity

#Region "Data Access Methods"

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Checks that a sort expression holds only column names, brackets, commas, dots and sort keywords
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Private Shared Sub CheckOrderBy(ByVal strOrderBy As String)
        ' Nothing skips the check and an empty string matches the pattern, so both get through.
        ' The pattern allows only a comma-separated list of column names, each plain, bracketed
        ' or dotted, optionally followed by ASC or DESC. "[FormName] DESC, ControlIndex" passes.
        ' Any other word, quote, semicolon, hyphen or parenthesis fails, so the expression can
        ' hold no literal, function call or second statement.
        If strOrderBy IsNot Nothing AndAlso _
           Not Text.RegularExpressions.Regex.IsMatch(strOrderBy, _
               "^\s*(?:(?:\w+|\[\w+\])(?:\.(?:\w+|\[\w+\]))*(?:\s+(?:ASC|DESC))?" & _
               "(?:\s*,\s*(?:\w+|\[\w+\])(?:\.(?:\w+|\[\w+\]))*(?:\s+(?:ASC|DESC))?)*)?\s*$", _
               Text.RegularExpressions.RegexOptions.IgnoreCase) Then
            ' Callers run this inside their Try, so this exception reaches them wrapped in a
            ' second ApplicationException whose message ends with this one.
            Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
        End If
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Retrieves data into a DataTable of class clsDtSecurity
    ''' </summary>
    ''' <returns>a populated instance of Security</returns>
    ''' -----------------------------------------------------------------------------
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, _
                                          ByVal scConnection As SqlClient.SqlConnection, _
                                          ByVal ParamArray aspParams() As SqlClient.SqlParameter) _
                                          As clsDtSecurity

        ' passes back a clsDtSecurity with record(s) inside

        ' SQL statement to get the records
        Dim strSQL As String

        ' Only a ThreadAbortException leaves this block unchanged. Every other failure, including
        ' a bad parameter name or sort expression, is rethrown as an ApplicationException holding
        ' the original as InnerException.
        Try
            Dim lstWhereList As New Collections.Generic.List(Of String)
            ' first build the SQL statement from the passed parameters
            strSQL = "SELECT [ID], [FormName], [ClassName], [ControlType], [ControlName], [ControlIndex], " & _
                  "[ReadDisableCode], [ChangeDisableCode], [ColumnTitle], [DBTimeStamp], " & _
                  "[StoreID] FROM [Security]"
            ' Each parameter's name doubles as the column name, so every name must be "@" plus a
            ' column of the Security table; "@FormName" filters [FormName]. A name that is not a
            ' column fails only when SQL Server runs the query.
            For Each spParam As SqlClient.SqlParameter In aspParams
                ' This check runs before the command is built, so a misnamed parameter throws with
                ' no query sent.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                ' A String value becomes a LIKE pattern, so the caller supplies any wildcards.
                ' "frm%" matches every value starting with "frm", and a value with no wildcard
                ' characters acts as an exact match. Any other type, such as an Integer StoreID,
                ' is compared with =.
                If TypeOf spParam.Value Is String Then
                    ' match as a string
                    lstWhereList.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    ' match as a value
                    lstWhereList.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            ' With no parameters the WHERE clause is left off and every row is returned. Filters
            ' are joined with AND, so @FormName = "frm%" and @StoreID = 3 give "WHERE [FormName]
            ' LIKE @FormName AND [StoreID] = @StoreID".
            If lstWhereList.Count > 0 Then
                strSQL &= " WHERE " & Join(lstWhereList.ToArray, " AND ")
            End If

            CheckOrderBy(strOrderBy)
            ' ORDER BY is appended only after the WHERE clause is complete, because SQL Server
            ' requires it to come last.
            strSQL &= " ORDER BY " & strOrderBy
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                ' Fifteen seconds, half the ADO.NET default of 30. A slower query ends in a
                ' timeout SqlException that the catch below wraps.
                scCommand.CommandTimeout = 15

                ' A SqlParameter can belong to only one command's parameter collection, so callers
                ' must build new parameter objects for each call rather than reuse these.
                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Dim tblData As New clsDtSecurity
                    ' Fill opens scConnection if it is closed and closes it again afterwards; a
                    ' connection that was already open is left open. Rows go into a new empty
                    ' table, so no match returns an empty table, never Nothing.
                    sdaAdapter.Fill(tblData)
                    ' pass back the populated table
                    Return tblData
                End Using
            End Using
        Catch exc As Threading.ThreadAbortException
            ' happens with Response.Redirect, NOT an error
            Throw
        Catch exc As Exception
            ' trap, log, and rethrow all errors
            Throw New ApplicationException("clsDbSecurity.GetDataTable: " & _
                                        "Error retrieving data from table ""Security"": " & _
                                        exc.Message, exc)
        End Try

    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Retrieves data for one record into a DataTable of class clsDtSecurity
    ''' </summary>
    ''' <returns>a populated DataTable</returns>
    ''' -----------------------------------------------------------------------------
    Friend Shared Function GetDataTable(ByVal scConnection As SqlClient.SqlConnection, _
                ByVal intID As Integer) As clsDtSecurity
        ' selects the record with the given ID
        ' passes back a clsDtSecurity with record(s) inside

        ' SQL statement to get the record
        Dim strSQL As String

        Try
            strSQL = "SELECT [ID], [FormName], [ClassName], [ControlType], [ControlName], [ControlIndex], " & _
                  "[ReadDisableCode], [ChangeDisableCode], [ColumnTitle], [DBTimeStamp], " & _
                  "[StoreID] FROM [Security]" & _
                  " WHERE [ID] = @ID"
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15

                ' The ID is sent as a parameter, so any Integer, zero or negative included, is
                ' just compared and yields an empty table when no row has it.
                scCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)

                    Dim tblData As New clsDtSecurity
                    ' An ID with no row leaves the table empty, so callers check Rows.Count rather
                    ' than testing for Nothing.
                    sdaAdapter.Fill(tblData)
                    ' pass back the populated table
                    Return tblData

                End Using
            End Using
        Catch exc As Threading.ThreadAbortException
            ' happens with Response.Redirect, NOT an error
            Throw
        Catch exc As Exception
            ' trap, log, and rethrow all errors
            Throw New ApplicationException("clsDbSecurity.GetDataTable: " & _
                                        "Error retrieving data from table ""Security"": " & _
                                        exc.Message, exc)
        End Try

    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Retrieves data into a DataTable of class clsDtSecurity, restricted by intID value
    ''' </summary>
    ''' <returns>a populated instance of Security</returns>
    ''' -----------------------------------------------------------------------------
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, _
                                        ByVal scConnection As SqlClient.SqlConnection, _
                                        ByVal intID As Integer) As clsDtSecurity

        ' selects the record with the given ID
        ' passes back a clsDtSecurity with record(s) inside

        ' SQL statement to get the record
        Dim strSQL As String

        Try
            ' The sort expression is checked before the statement is built, so a rejected one
            ' throws without a query being sent.
            CheckOrderBy(strOrderBy)
            strSQL = "SELECT [ID], [FormName], [ClassName], [ControlType], [ControlName], [ControlIndex], " & _
                  "[ReadDisableCode], [ChangeDisableCode], [ColumnTitle], [DBTimeStamp], " & _
                  "[StoreID] FROM [Security]" & _
                  " WHERE [ID] = @ID" & _
                  " ORDER BY " & strOrderBy

            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15

                scCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Dim tblData As New clsDtSecurity
                    ' An ID with no row leaves the table empty, so callers check Rows.Count rather
                    ' than testing for Nothing.
                    sdaAdapter.Fill(tblData)
                    ' pass back the populated table
                    Return tblData
                End Using
            End Using
        Catch exc As Threading.ThreadAbortException
            ' happens with Response.Redirect, NOT an error
            Throw
        Catch exc As Exception
            ' trap, log, and rethrow all errors
            Throw New ApplicationException("clsDbSecurity.GetDataTable: " & _
                                        "Error retrieving data from table ""Security"": " & _
                                        exc.Message, exc)
        End Try

    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Retrieves data into an Dataset of class clsDsSecurity
    ''' </summary>
    ''' <returns>a populated instance of Security</returns>
    ''' -----------------------------------------------------------------------------
    Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection) _
                                                    As clsDsSecurity

        ' selects all records, with no filter
        ' passes back a clsDsSecurity with record(s) inside

        ' SQL statement to get all records
        Dim strSQL As String

        ' need to provide a name for the table in the dataset.
        Const strTABLE_NAME As String = "Security"

        Try
            strSQL = "SELECT [ID], [FormName], [ClassName], [ControlType], [ControlName], [ControlIndex], " & _
                  "[ReadDisableCode], [ChangeDisableCode], [ColumnTitle], [DBTimeStamp], " & _
                  "[StoreID] FROM [Security]"

            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15

                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Dim dsData As New clsDsSecurity
                    ' The table name must match the typed dataset's table for the rows to land
                    ' there; with no name given, Fill puts them in a table called "Table".
                    sdaAdapter.Fill(dsData, strTABLE_NAME)
                    ' pass back the populated table
                    Return dsData
                End Using
            End Using
        Catch exc As Threading.ThreadAbortException
            ' happens with Response.Redirect, NOT an error
            Throw
        Catch exc As Exception
            ' trap, log, and rethrow all errors
            Throw New ApplicationException("clsDbSecurity.GetDataSet: " & _
                                        "Error retrieving data from table ""Security"": " & _
                                        exc.Message, exc)
        End Try

    End Function

    ''' <summary>
    ''' Retrieves every row of the Security table, unfiltered, into a clsDsSecurity sorted by
    ''' strOrderBy.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
                                        ByVal scConnection As SqlClient.SqlConnection) _
                                        As clsDsSecurity

        ' SQL statement to get all records
        Dim strSQL As String

        ' need to provide a name for the table in the dataset.
        Const strTABLE_NAME As String = "Security"

        Try
            ' The sort expression is checked before the statement is built, so a rejected one
            ' throws without a query being sent.
            CheckOrderBy(strOrderBy)
            ' selects all records, with no filter
            strSQL = "SELECT [ID], [FormName], [ClassName], [ControlType], [ControlName], [ControlIndex], " & _
                  "[ReadDisableCode], [ChangeDisableCode], [ColumnTitle], [DBTimeStamp], " & _
                  "[StoreID] FROM [Security]" & _
                  " ORDER BY " & strOrderBy

            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15

                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Dim dsData As New clsDsSecurity
                    ' Rows go into the dataset table of this name rather than a default table
                    ' called "Table".
                    sdaAdapter.Fill(dsData, strTABLE_NAME)
                    Return dsData
                End Using
            End Using
        Catch exc As Threading.ThreadAbortException
            ' happens with Response.Redirect, NOT an error
            Throw
        Catch exc As Exception
            ' trap, log, and rethrow all errors
            Throw New ApplicationException("clsDbSecurity.GetDataSet: " & _
                    "Error retrieving data from table ""Security"": " & _
                    exc.Message, exc)
        End Try

    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Retrieves data into an Dataset of class clsDsSecurity
    ''' </summary>
    ''' <returns>a populated instance of Security</returns>
    ''' -----------------------------------------------------------------------------
    Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, _
                              ByVal ParamArray aspParams() As SqlClient.SqlParameter) _
                              As clsDsSecurity

        ' passes back a clsDsSecurity with record(s) inside

        ' SQL statement to get the records
        Dim strSQL As String

        ' need to provide a name for the table in the dataset.
        Const strTABLE_NAME As String = "Security"

        Try
            Dim lstWhereList As New Collections.Generic.List(Of String)
            ' first build the SQL statement from the passed parameters
            strSQL = "SELECT [ID], [FormName], [ClassName], [ControlType], [ControlName], [ControlIndex], " & _
                  "[ReadDisableCode], [ChangeDisableCode], [ColumnTitle], [DBTimeStamp], " & _
                  "[StoreID] FROM [Security]"
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                ' Unlike the Like variants, every value here, strings included, is compared with
                ' =, so % and _ in a value are matched as literal characters.
                lstWhereList.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If lstWhereList.Count > 0 Then
                ' Filters are joined with AND, so a row must match every parameter to be returned.
                strSQL &= " WHERE " & Join(lstWhereList.ToArray, " AND ")
            End If

            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15

                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Dim dsData As New clsDsSecurity
                    sdaAdapter.Fill(dsData, strTABLE_NAME)
                    Return dsData
                End Using
            End Using
        Catch exc As Threading.ThreadAbortException
            ' happens with Response.Redirect, NOT an error
            Throw
        Catch exc As Exception
            ' trap, log, and rethrow all errors
            Throw New ApplicationException("clsDbSecurity.GetDataSet: " & _
                                        "Error retrieving data from table ""Security"": " & _
                                        exc.Message, exc)
        End Try

    End Function

    ''' <summary>
    ''' Retrieves the rows matching every parameter exactly, sorted by strOrderBy, into a
    ''' clsDsSecurity.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
                                          ByVal scConnection As SqlClient.SqlConnection, _
                                          ByVal ParamArray aspParams() As SqlClient.SqlParameter) _
                                          As clsDsSecurity

        ' passes back a clsDsSecurity with record(s) inside

        ' SQL statement to get the records
        Dim strSQL As String

        ' need to provide a name for the table in the dataset.
        Const strTABLE_NAME As String = "Security"

        Try
            Dim lstWhereList As New Collections.Generic.List(Of String)
            ' first build the SQL statement from the passed parameters
            strSQL = "SELECT [ID], [FormName], [ClassName], [ControlType], [ControlName], [ControlIndex], " & _
                  "[ReadDisableCode], [ChangeDisableCode], [ColumnTitle], [DBTimeStamp], " & _
                  "[StoreID] FROM [Security]"
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                ' String values are matched with = as well, so wildcards in them are literal
                ' characters.
                lstWhereList.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            If lstWhereList.Count > 0 Then
                ' Filters are joined with AND, so a row must match every parameter to be returned.
                strSQL &= " WHERE " & Join(lstWhereList.ToArray, " AND ")
            End If
            ' The check sits after the WHERE loop, so a bad parameter name is reported before a
            ' bad sort expression.
            CheckOrderBy(strOrderBy)
            strSQL &= " ORDER BY " & strOrderBy
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15

                scCommand.Parameters.AddRange(aspParams)
                ' Fill opens scConnection only if it is closed and restores its state afterwards.
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Dim dsData As New clsDsSecurity
                    sdaAdapter.Fill(dsData, strTABLE_NAME)
                    ' pass back the populated table
                    Return dsData
                End Using
            End Using
        Catch exc As Threading.ThreadAbortException
            ' happens with Response.Redirect, NOT an error
            Throw
        Catch exc As Exception
            ' trap, log, and rethrow all errors
            Throw New ApplicationException("clsDbSecurity.GetDataSet: " & _
                                        "Error retrieving data from table ""Security"": " & _
                                        exc.Message, exc)
        End Try

    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Retrieves data into an Dataset of class clsDsSecurity
    ''' </summary>
    ''' <returns>a populated instance of Security</returns>
    ''' -----------------------------------------------------------------------------
    Friend Shared Function GetDataSetLike(ByVal scConnection As SqlClient.SqlConnection, _
                                ByVal ParamArray aspParams() As SqlClient.SqlParameter) _
                                                    As clsDsSecurity

        ' passes back a clsDsSecurity with record(s) inside

        ' SQL statement to get the records
        Dim strSQL As String

        ' need to provide a name for the table in the dataset.
        Const strTABLE_NAME As String = "Security"

        Try
            Dim lstWhereList As New Collections.Generic.List(Of String)
            ' first build the SQL statement from the passed parameters
            strSQL = "SELECT [ID], [FormName], [ClassName], [ControlType], [ControlName], [ControlIndex], " & _
                  "[ReadDisableCode], [ChangeDisableCode], [ColumnTitle], [DBTimeStamp], " & _
                  "[StoreID] FROM [Security]"
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                ' A String value is used as a LIKE pattern with caller-supplied wildcards; any
                ' other type is compared with =.
                If TypeOf spParam.Value Is String Then
                    ' match as a string
                    lstWhereList.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    ' match as a value
                    lstWhereList.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            ' No parameters leaves the WHERE clause off, so the whole table comes back.
            If lstWhereList.Count > 0 Then
                strSQL &= " WHERE " & Join(lstWhereList.ToArray, " AND ")
            End If

            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15

                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Dim dsData As New clsDsSecurity
                    sdaAdapter.Fill(dsData, strTABLE_NAME)
                    ' pass back the populated table
                    Return dsData
                End Using
            End Using
        Catch exc As Threading.ThreadAbortException
            ' happens with Response.Redirect, NOT an error
            Throw
        Catch exc As Exception
            ' trap, log, and rethrow all errors
            Throw New ApplicationException("clsDbSecurity.GetDataSet: " & _
                                        "Error retrieving data from table ""Security"": " & _
                                        exc.Message, exc)
        End Try

    End Function

    ''' <summary>
    ''' Retrieves the rows matching every parameter, sorted by strOrderBy, into a clsDsSecurity.
    ''' String values are LIKE patterns and other values exact matches.
    ''' </summary>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, _
                                         ByVal scConnection As SqlClient.SqlConnection, _
                                         ByVal ParamArray aspParams() As SqlClient.SqlParameter) _
                                         As clsDsSecurity

        ' passes back a clsDsSecurity with record(s) inside

        ' SQL statement to get the records
        Dim strSQL As String

        ' need to provide a name for the table in the dataset.
        Const strTABLE_NAME As String = "Security"

        Try
            Dim lstWhereList As New Collections.Generic.List(Of String)
            ' first build the SQL statement from the passed parameters
            strSQL = "SELECT [ID], [FormName], [ClassName], [ControlType], [ControlName], [ControlIndex], " & _
                  "[ReadDisableCode], [ChangeDisableCode], [ColumnTitle], [DBTimeStamp], " & _
                  "[StoreID] FROM [Security]"
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                ' A String value is used as a LIKE pattern with caller-supplied wildcards; any
                ' other type is compared with =.
                If TypeOf spParam.Value Is String Then
                    ' match as a string
                    lstWhereList.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    ' match as a value
                    lstWhereList.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next
            If lstWhereList.Count > 0 Then
                strSQL &= " WHERE " & Join(lstWhereList.ToArray, " AND ")
            End If

            ' The check sits after the WHERE loop, so a bad parameter name is reported before a
            ' bad sort expression.
            CheckOrderBy(strOrderBy)
            strSQL &= " ORDER BY " & strOrderBy
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15

                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Dim dsData As New clsDsSecurity
                    sdaAdapter.Fill(dsData, strTABLE_NAME)
                    ' pass back the populated table
                    Return dsData
                End Using
            End Using
        Catch exc As Threading.ThreadAbortException
            ' happens with Response.Redirect, NOT an error
            Throw
        Catch exc As Exception
            ' trap, log, and rethrow all errors
            Throw New ApplicationException("clsDbSecurity.GetDataSet: " & _
                                        "Error retrieving data from table ""Security"": " & _
                                        exc.Message, exc)
        End Try

    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Retrieves data for one record into an Dataset of class clsDsSecurity
    ''' </summary>
    ''' <returns>a populated Dataset</returns>
    ''' -----------------------------------------------------------------------------
    Friend Shared Function GetDataSet(ByVal scConnection As SqlClient.SqlConnection, _
                ByVal intID As Integer) As clsDsSecurity
        ' selects the record with the given ID
        ' passes back a clsDsSecurity with record(s) inside

        ' SQL statement to get the record
        Dim strSQL As String

        ' Rows go into the dataset table of this name rather than a default table called "Table".
        Const strTABLE_NAME As String = "Security"

        Try
            strSQL = "SELECT [ID], [FormName], [ClassName], [ControlType], [ControlName], [ControlIndex], " & _
                  "[ReadDisableCode], [ChangeDisableCode], [ColumnTitle], [DBTimeStamp], " & _
                  "[StoreID] FROM [Security]" & _
                  " WHERE [ID] = @ID"
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15

                ' The ID is sent as a parameter, so an ID with no row just leaves the table empty.
                scCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)

                    Dim dsData As New clsDsSecurity
                    sdaAdapter.Fill(dsData, strTABLE_NAME)
                    ' pass back the populated table
                    Return dsData
                End Using
            End Using
        Catch exc As Threading.ThreadAbortException
            ' happens with Response.Redirect, NOT an error
            Throw
        Catch exc As Exception
            ' trap, log, and rethrow all errors
            Throw New ApplicationException("clsDbSecurity.GetDataSet: " & _
                                        "Error retrieving data from table ""Security"": " & _
                                        exc.Message, exc)
        End Try

    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Retrieves data into an Dataset of class ClsDsSecurity, restricted by intID value
    ''' </summary>
    ''' <returns>a populated instance of Security</returns>
    ''' -----------------------------------------------------------------------------
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
                                        ByVal scConnection As SqlClient.SqlConnection, _
                                        ByVal intID As Integer) As clsDsSecurity

        ' selects the record with the given ID
        ' passes back a clsDsSecurity with record(s) inside

        ' SQL statement to get the record
        Dim strSQL As String

        ' need to provide a name for the table in the dataset.
        Const strTABLE_NAME As String = "Security"

        Try
            ' The sort expression is checked before the statement is built, so a rejected one
            ' throws without a query being sent.
            CheckOrderBy(strOrderBy)
            strSQL = "SELECT [ID], [FormName], [ClassName], [ControlType], [ControlName], [ControlIndex], " & _
                  "[ReadDisableCode], [ChangeDisableCode], [ColumnTitle], [DBTimeStamp], " & _
                  "[StoreID] FROM [Security]" & _
                  " WHERE [ID] = @ID" & _
                  " ORDER BY " & strOrderBy

            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15

                scCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Dim dsData As New clsDsSecurity
                    sdaAdapter.Fill(dsData, strTABLE_NAME)
                    ' pass back the populated table
                    Return dsData
                End Using
            End Using
        Catch exc As Threading.ThreadAbortException
            ' happens with Response.Redirect, NOT an error
            Throw
        Catch exc As Exception
            ' trap, log, and rethrow all errors
            Throw New ApplicationException("clsDbSecurity.GetDataSet: " & _
                                        "Error retrieving data from table ""Security"": " & _
                                        exc.Message, exc)
        End Try

    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Retrieves data for one record into a DataSet of class clsDsSecurity
    ''' </summary>
    ''' <returns>a populated instance of Security</returns>
    ''' -----------------------------------------------------------------------------
    Friend Shared Function GetRecord(ByVal scConnection As SqlClient.SqlConnection, _
        ByVal intID As Integer) As clsDsSecurity
        ' look for a single record and populate a dataset
        ' containing 0 or 1 table

        ' SQL statement to get the record
        Dim strSQL As String

        ' need to provide a name for the table in the dataset.
        Const strTABLE_NAME As String = "Security"

        Try
            strSQL = "SELECT [ID], [FormName], [ClassName], [ControlType], [ControlName], [ControlIndex], " & _
                  "[ReadDisableCode], [ChangeDisableCode], [ColumnTitle], [DBTimeStamp], " & _
                  "[StoreID] FROM [Security]" & _
                  " WHERE [ID] = @ID"
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15

                scCommand.Parameters.AddWithValue("@ID", intID)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)

                    Dim dsData As New clsDsSecurity
                    ' A missing ID still returns a dataset, with its Security table empty rather
                    ' than Nothing.
                    sdaAdapter.Fill(dsData, strTABLE_NAME)
                    ' pass back the populated table
                    Return dsData
                End Using
            End Using
        Catch exc As Threading.ThreadAbortException
            ' happens with Response.Redirect, NOT an error
            Throw
        Catch exc As Exception
            ' trap, log, and rethrow all errors
            Throw New ApplicationException("clsDbSecurity.GetRecord: " & _
                                        "Error retrieving data from table ""Security"": " & _
                                        exc.Message, exc)
        End Try

    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Retrieves data for the record(s) matching the parameters from a DataSet
    '''  of class clsDsSecurity
    ''' </summary>
    ''' <returns>a populated instance of Security</returns>
    ''' -----------------------------------------------------------------------------
    Friend Shared Function GetRecord(ByVal scConnection As SqlClient.SqlConnection, _
                               ByVal ParamArray aspParams() As SqlClient.SqlParameter) _
                               As clsDsSecurity

        ' look for record(s) and populate this dataset
        ' this should only be used if not requesting by ID

        ' SQL statement to get the records
        Dim strSQL As String

        ' need to provide a name for the table in the dataset.
        Const strTABLE_NAME As String = "Security"

        Try
            Dim lstWhereList As New Collections.Generic.List(Of String)
            ' first build the SQL statement from the passed parameters
            strSQL = "SELECT [ID], [FormName], [ClassName], [ControlType], [ControlName], [ControlIndex], " & _
                  "[ReadDisableCode], [ChangeDisableCode], [ColumnTitle], [DBTimeStamp], " & _
                  "[StoreID] FROM [Security]"
            For Each spParam As SqlClient.SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                ' Every value, strings included, is matched with =; a string is never treated as a
                ' pattern.
                lstWhereList.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next
            ' No parameters leaves the WHERE clause off, so the whole table comes back.
            If lstWhereList.Count > 0 Then
                strSQL &= " WHERE " & Join(lstWhereList.ToArray, " AND ")
            End If
            Using scCommand As New SqlClient.SqlCommand(strSQL, scConnection)
                scCommand.CommandTimeout = 15

                scCommand.Parameters.AddRange(aspParams)
                Using sdaAdapter As New SqlClient.SqlDataAdapter(scCommand)
                    Dim dsData As New clsDsSecurity
                    sdaAdapter.Fill(dsData, strTABLE_NAME)
                    ' pass back the populated table
                    Return dsData
                End Using
            End Using
        Catch exc As Threading.ThreadAbortException
            ' happens with Response.Redirect, NOT an error
            Throw
        Catch exc As Exception
            ' trap, log, and rethrow all errors
            Throw New ApplicationException("clsDbSecurity.GetRecord: " & _
                                        "Error retrieving data from table ""Security"": " & _
                                        exc.Message, exc)
        End Try

    End Function

#End Region

End Class
