' Reads rows of the Supplier table from SQL Server and returns them in clsDtSupplier or
' clsDsSupplier objects. Every method selects the same fixed column list, may add a WHERE clause
' and an ORDER BY suffix, opens its own connection from Settings.RmsConnectionString, runs the
' command with a 15-second timeout, and fills a new result object through a SqlDataAdapter. The
' filter methods turn each SqlParameter's name into both a column name and its placeholder, so
' callers must name parameters after columns. The Like methods match string values with LIKE, and
' the other filter methods match every value with equality. Calls share no state, and any failure
' other than a thread abort is rethrown as an ApplicationException that keeps the original as its
' inner exception.
Imports System.Data.SqlClient
Imports ValtaVio.clsDbSupplier

Partial Friend NotInheritable Class clsDbSupplier

#Region "  GET DATA TABLE  "

    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDtSupplier

        ' The Try also covers query building, so the name-validation exception below is caught and
        ' rewrapped like a database error.
        Try

            'Variables
            Dim lstLikeQuery As New List(Of String)

            'SQL string
            Dim strSQL As String = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [ValnevikRecordID] FROM [Supplier]"

            'Build query
            For Each spParam In aspParams

                'Validate parameter
                If Not spParam.ParameterName.StartsWith("@") Then
                    ' The name is used both as the placeholder and, without its '@', as the column
                    ' name. A name such as "City" would produce "[City] LIKE City", which compares
                    ' the column with itself instead of with the value. The exception stops the
                    ' call before any connection is opened.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                Else

                    'Add to collection
                    If TypeOf spParam.Value Is String Then
                        ' Trim("@"c) strips '@' from both ends to get the column name, so
                        ' "@SupplierName" becomes "[SupplierName] LIKE @SupplierName". Wildcards
                        ' come only from the value the caller supplies. A value without % or _
                        ' therefore matches the whole column value.
                        lstLikeQuery.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                    Else
                        ' Values that are not strings fall through to equality, and so do Nothing
                        ' and DBNull. For example, @CurrencyID = 3 gives "[CurrencyID] =
                        ' @CurrencyID".
                        lstLikeQuery.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                    End If

                End If

            Next

            'Add where
            If lstLikeQuery.Count > 0 Then
                ' Clauses are joined with AND, so a row must satisfy every parameter. Two
                ' parameters, @City and @State, give " WHERE [City] LIKE @City AND [State] LIKE
                ' @State". An empty array adds no WHERE at all, and every row is returned.
                strSQL &= " WHERE " & Join(lstLikeQuery.ToArray, " AND ")
            End If

            'Add order by
            strSQL &= " ORDER BY " & strOrderBy

            'Init connection
            Using cnConnect As New SqlConnection(Settings.RmsConnectionString)

                'Open connection
                cnConnect.Open()

                'Init command
                Using cmdCommand As New SqlCommand(strSQL, cnConnect)

                    'Set timeout
                    cmdCommand.CommandTimeout = 15

                    'Add param
                    cmdCommand.Parameters.AddRange(aspParams)

                    'Init adapter
                    Using adAdapter As New SqlDataAdapter(cmdCommand)

                        'Init dataset
                        GetDataTableLikeSort = New clsDtSupplier

                        'Fill dataset
                        adAdapter.Fill(GetDataTableLikeSort)

                    End Using 'adAdapter

                End Using 'cmdCommand

                'Close connection
                cnConnect.Close()

            End Using 'cnConnect

        Catch ex As System.Threading.ThreadAbortException

            ' Rethrown unchanged so a thread abort keeps its own type. The runtime re-raises it at
            ' the end of any catch block anyway, so wrapping it would only change what callers
            ' see.
            Throw

        Catch ex As Exception
            ' Wraps every other failure, including a bad parameter name, a connection failure, a
            ' timeout or an invalid ORDER BY text. The wrapped exception keeps the original as its
            ' inner exception, and its message adds the table name.
            Throw New ApplicationException("clsDbSupplier.GetDataTable: Error retrieving data from table ""Supplier"": " & ex.Message, ex)
        End Try

    End Function

#Region "  GET BY INTID  "

    Friend Shared Function GetDataTable(ByVal intID As Int32) As clsDtSupplier

        ' Connection, command and adapter failures are all turned into the same
        ' ApplicationException below.
        Try

            'SQL string
            Const cstrSQL As String = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [ValnevikRecordID] FROM [Supplier] WHERE [ID] = @ID"

            'Init connection
            Using cnConnect As New SqlConnection(Settings.RmsConnectionString)

                'Open connection
                cnConnect.Open()

                'Init command
                Using cmdCommand As New SqlCommand(cstrSQL, cnConnect)

                    'Set timeout
                    cmdCommand.CommandTimeout = 15

                    'Add param
                    cmdCommand.Parameters.AddWithValue("@ID", intID)

                    'Init adapter
                    Using adAdapter As New SqlDataAdapter(cmdCommand)

                        'Init datatable
                        GetDataTable = New clsDtSupplier

                        'Fill datatable
                        adAdapter.Fill(GetDataTable)

                    End Using 'adAdapter

                End Using 'cmdCommand

                'Close connection
                cnConnect.Close()

            End Using 'cnConnect

        Catch ex As System.Threading.ThreadAbortException

            ' A thread abort passes through untouched, as in the other methods.
            Throw

        Catch ex As Exception
            ' The original exception is kept as the inner exception, so the server error text and
            ' stack stay available.
            Throw New ApplicationException("clsDbSupplier.GetDataTable: Error retrieving data from table ""Supplier"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Same lookup as GetDataTable(intID), but strOrderBy is appended after the WHERE clause
    ''' exactly as given. It must be a valid ORDER BY list such as "[SupplierName] DESC". An empty
    ''' string leaves a trailing " ORDER BY ", which the server rejects, and the caller then
    ''' receives the wrapped ApplicationException.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal intID As Int32) As clsDtSupplier

        ' The SQL is a variable here rather than a constant because strOrderBy is concatenated
        ' into it.
        Try

            'SQL string
            Dim strSQL As String = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [ValnevikRecordID] FROM [Supplier] WHERE [ID] = @ID ORDER BY " & strOrderBy

            'Init connection
            Using cnConnect As New SqlConnection(Settings.RmsConnectionString)

                'Open connection
                cnConnect.Open()

                'Init command
                Using cmdCommand As New SqlCommand(strSQL, cnConnect)

                    'Set timeout
                    cmdCommand.CommandTimeout = 15

                    'Add param
                    cmdCommand.Parameters.AddWithValue("@ID", intID)

                    'Init adapter
                    Using adAdapter As New SqlDataAdapter(cmdCommand)

                        'Init datatable
                        GetDataTableSort = New clsDtSupplier

                        'Fill datatable
                        adAdapter.Fill(GetDataTableSort)

                    End Using 'adAdapter

                End Using 'cmdCommand

                'Close connection
                cnConnect.Close()

            End Using 'cnConnect

        Catch ex As System.Threading.ThreadAbortException

            ' A thread abort propagates with its own type.
            Throw

        Catch ex As Exception
            ' Any other error, including a rejected ORDER BY text, arrives as an
            ' ApplicationException with the original as its inner exception.
            Throw New ApplicationException("clsDbSupplier.GetDataTable: Error retrieving data from table ""Supplier"": " & ex.Message, ex)
        End Try

    End Function

#End Region

#End Region

#Region "  GET DATA SET  "

#Region "  GET ALL  "

    ''' <summary>
    ''' Returns every Supplier row, unfiltered and unordered, in a new clsDsSupplier. A call written
    ''' as GetDataSet() binds to this overload and not to the ParamArray one, because Visual Basic
    ''' prefers the non-expanded form. Fill is given the table name "Supplier", so the rows go into
    ''' the data set's table of that name.
    ''' </summary>
    Friend Shared Function GetDataSet() As clsDsSupplier

        ' Errors from opening the connection or filling are wrapped below.
        Try

            'SQL string
            Const cstrSQL As String = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [ValnevikRecordID] FROM [Supplier]"

            'Init connection
            Using cnConnect As New SqlConnection(Settings.RmsConnectionString)

                'Open connection
                cnConnect.Open()

                'Init command
                Using cmdCommand As New SqlCommand(cstrSQL, cnConnect)

                    'Set timeout
                    cmdCommand.CommandTimeout = 15

                    'Init adapter
                    Using adAdapter As New SqlDataAdapter(cmdCommand)

                        'Init dataset
                        GetDataSet = New clsDsSupplier

                        'Fill dataset
                        adAdapter.Fill(GetDataSet, "Supplier")

                    End Using 'adAdapter

                End Using 'cmdCommand

                'Close connection
                cnConnect.Close()

            End Using 'cnConnect

        Catch ex As System.Threading.ThreadAbortException

            ' A thread abort is let through as-is.
            Throw

        Catch ex As Exception
            ' Other errors come back as an ApplicationException that carries the original.
            Throw New ApplicationException("clsDbSupplier.GetDataSet: Error retrieving data from table ""Supplier"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Returns every Supplier row, sorted by strOrderBy, which is appended verbatim. It must be
    ''' non-empty, valid ORDER BY text, or the command fails on the server.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsSupplier

        ' Nothing is bound to this command, so the ORDER BY text is the only variable part of the
        ' SQL.
        Try

            'SQL string
            Dim strSQL As String = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [ValnevikRecordID] FROM [Supplier] ORDER BY " & strOrderBy

            'Init connection
            Using cnConnect As New SqlConnection(Settings.RmsConnectionString)

                'Open connection
                cnConnect.Open()

                'Init command
                Using cmdCommand As New SqlCommand(strSQL, cnConnect)

                    'Set timeout
                    cmdCommand.CommandTimeout = 15

                    'Init adapter
                    Using adAdapter As New SqlDataAdapter(cmdCommand)

                        'Init dataset
                        GetDataSetSort = New clsDsSupplier

                        'Fill dataset
                        adAdapter.Fill(GetDataSetSort, "Supplier")

                    End Using 'adAdapter

                End Using 'cmdCommand

                'Close connection
                cnConnect.Close()

            End Using 'cnConnect

        Catch ex As System.Threading.ThreadAbortException

            ' A thread abort propagates unchanged.
            Throw

        Catch ex As Exception
            ' Failures, including a rejected sort expression, are wrapped with the original kept
            ' as the inner exception.
            Throw New ApplicationException("clsDbSupplier.GetDataSet: Error retrieving data from table ""Supplier"": " & ex.Message, ex)
        End Try

    End Function

    Friend Shared Function GetDataSet(ByVal ParamArray aspParams() As SqlParameter) As clsDsSupplier

        ' The validation exception thrown inside this Try is rewrapped by the generic catch below.
        Try

            'Variables
            Dim lstLikeQuery As New List(Of String)

            'SQL string
            Dim strSQL As String = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [ValnevikRecordID] FROM [Supplier]"

            'Build query
            For Each spParam In aspParams

                'Validate parameter
                If Not spParam.ParameterName.StartsWith("@") Then
                    ' Rejected before any SQL runs, because without the leading '@' the text would
                    ' hold a column name in place of a parameter placeholder.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                Else

                    'Add to collection
                    lstLikeQuery.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)

                End If

            Next

            'Add where
            If lstLikeQuery.Count > 0 Then
                ' Conditions are ANDed. For example, @City and @CurrencyID give " WHERE [City] =
                ' @City AND [CurrencyID] = @CurrencyID".
                strSQL &= " WHERE " & Join(lstLikeQuery.ToArray, " AND ")
            End If

            'Init connection
            Using cnConnect As New SqlConnection(Settings.RmsConnectionString)

                'Open connection
                cnConnect.Open()

                'Init command
                Using cmdCommand As New SqlCommand(strSQL, cnConnect)

                    'Set timeout
                    cmdCommand.CommandTimeout = 15

                    'Add param
                    cmdCommand.Parameters.AddRange(aspParams)

                    'Init adapter
                    Using adAdapter As New SqlDataAdapter(cmdCommand)

                        'Init dataset
                        GetDataSet = New clsDsSupplier

                        'Fill dataset
                        adAdapter.Fill(GetDataSet, "Supplier")

                    End Using 'adAdapter

                End Using 'cmdCommand

                'Close connection
                cnConnect.Close()

            End Using 'cnConnect

        Catch ex As System.Threading.ThreadAbortException

            ' A thread abort propagates as-is.
            Throw

        Catch ex As Exception
            ' Other errors are wrapped with the original kept as the inner exception.
            Throw New ApplicationException("clsDbSupplier.GetDataSet: Error retrieving data from table ""Supplier"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Combines the equality filter of GetDataSet(aspParams) with the verbatim ORDER BY of
    ''' GetDataSetSort. The WHERE clause has to be completed before ORDER BY is appended, because
    ''' SQL requires WHERE to come first.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDsSupplier

        ' Covers name validation, query building and the database call alike.
        Try

            'Variables
            Dim lstLikeQuery As New List(Of String)

            'SQL string
            Dim strSQL As String = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [ValnevikRecordID] FROM [Supplier]"

            'Build query
            For Each spParam In aspParams

                'Validate parameter
                If Not spParam.ParameterName.StartsWith("@") Then
                    ' The parameter name must start with '@' because the same string is reused as
                    ' both the placeholder and the column name.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                Else

                    'Add to collection
                    lstLikeQuery.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)

                End If

            Next

            'Add where
            If lstLikeQuery.Count > 0 Then
                ' When aspParams is empty, this step is skipped and the sort applies to the whole
                ' table.
                strSQL &= " WHERE " & Join(lstLikeQuery.ToArray, " AND ")
            End If

            'Add order by
            strSQL &= " ORDER BY " & strOrderBy

            'Init connection
            Using cnConnect As New SqlConnection(Settings.RmsConnectionString)

                'Open connection
                cnConnect.Open()

                'Init command
                Using cmdCommand As New SqlCommand(strSQL, cnConnect)

                    'Set timeout
                    cmdCommand.CommandTimeout = 15

                    'Add param
                    cmdCommand.Parameters.AddRange(aspParams)

                    'Init adapter
                    Using adAdapter As New SqlDataAdapter(cmdCommand)

                        'Init dataset
                        GetDataSetSort = New clsDsSupplier

                        'Fill dataset
                        adAdapter.Fill(GetDataSetSort, "Supplier")

                    End Using 'adAdapter

                End Using 'cmdCommand

                'Close connection
                cnConnect.Close()

            End Using 'cnConnect

        Catch ex As System.Threading.ThreadAbortException

            ' A thread abort propagates unchanged.
            Throw

        Catch ex As Exception
            ' Other failures are wrapped, with the original as the inner exception.
            Throw New ApplicationException("clsDbSupplier.GetDataSet: Error retrieving data from table ""Supplier"": " & ex.Message, ex)
        End Try

    End Function

    Friend Shared Function GetDataSetLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsSupplier

        ' Validation and database errors alike go through the catch blocks below.
        Try

            'Variables
            Dim lstLikeQuery As New List(Of String)

            'SQL string
            Dim strSQL As String = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [ValnevikRecordID] FROM [Supplier]"

            'Build query
            For Each spParam In aspParams

                'Validate parameter
                If Not spParam.ParameterName.StartsWith("@") Then
                    ' The exception aborts the whole call, even if the other parameters are valid.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                Else

                    'Add to collection
                    If TypeOf spParam.Value Is String Then
                        ' LIKE is chosen only when the value is a String at run time, so a
                        ' parameter with a string value meant as exact text still treats % and _
                        ' as wildcards.
                        lstLikeQuery.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                    Else
                        ' Numbers, dates, Nothing and DBNull get an equality test.
                        lstLikeQuery.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                    End If

                End If

            Next

            'Add where
            If lstLikeQuery.Count > 0 Then
                ' The clauses are ANDed together. If no parameters are given, no WHERE clause is
                ' added and the full table is returned.
                strSQL &= " WHERE " & Join(lstLikeQuery.ToArray, " AND ")
            End If

            'Init connection
            Using cnConnect As New SqlConnection(Settings.RmsConnectionString)

                'Open connection
                cnConnect.Open()

                'Init command
                Using cmdCommand As New SqlCommand(strSQL, cnConnect)

                    'Set timeout
                    cmdCommand.CommandTimeout = 15

                    'Add param
                    cmdCommand.Parameters.AddRange(aspParams)

                    'Init adapter
                    Using adAdapter As New SqlDataAdapter(cmdCommand)

                        'Init dataset
                        GetDataSetLike = New clsDsSupplier

                        'Fill dataset
                        adAdapter.Fill(GetDataSetLike, "Supplier")

                    End Using 'adAdapter

                End Using 'cmdCommand

                'Close connection
                cnConnect.Close()

            End Using 'cnConnect

        Catch ex As System.Threading.ThreadAbortException

            ' A thread abort is not wrapped.
            Throw

        Catch ex As Exception
            ' Other errors are wrapped, with the original kept inside.
            Throw New ApplicationException("clsDbSupplier.GetDataSet: Error retrieving data from table ""Supplier"": " & ex.Message, ex)
        End Try

    End Function

    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal ParamArray aspParams() As SqlParameter) As clsDsSupplier

        ' Errors raised while building the query are wrapped along with database errors.
        Try

            'Variables
            Dim lstLikeQuery As New List(Of String)

            'SQL string
            Dim strSQL As String = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [ValnevikRecordID] FROM [Supplier]"

            'Build query
            For Each spParam In aspParams

                'Validate parameter
                If Not spParam.ParameterName.StartsWith("@") Then
                    ' The leading '@' is required because the parameter name doubles as the
                    ' placeholder in the SQL text.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                Else

                    'Add to collection
                    If TypeOf spParam.Value Is String Then
                        ' String values become a LIKE test on the column named by the parameter.
                        lstLikeQuery.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                    Else
                        ' Values that are not strings become an equality test.
                        lstLikeQuery.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                    End If

                End If

            Next

            'Add where
            If lstLikeQuery.Count > 0 Then
                ' The WHERE clause is added before the ORDER BY appended next, which keeps the SQL
                ' clauses in their required order.
                strSQL &= " WHERE " & Join(lstLikeQuery.ToArray, " AND ")
            End If

            'Add order by
            strSQL &= " ORDER BY " & strOrderBy

            'Init connection
            Using cnConnect As New SqlConnection(Settings.RmsConnectionString)

                'Open connection
                cnConnect.Open()

                'Init command
                Using cmdCommand As New SqlCommand(strSQL, cnConnect)

                    'Set timeout
                    cmdCommand.CommandTimeout = 15

                    'Add param
                    cmdCommand.Parameters.AddRange(aspParams)

                    'Init adapter
                    Using adAdapter As New SqlDataAdapter(cmdCommand)

                        'Init dataset
                        GetDataSetLikeSort = New clsDsSupplier

                        'Fill dataset
                        adAdapter.Fill(GetDataSetLikeSort, "Supplier")

                    End Using 'adAdapter

                End Using 'cmdCommand

                'Close connection
                cnConnect.Close()

            End Using 'cnConnect

        Catch ex As System.Threading.ThreadAbortException

            ' A thread abort propagates unchanged.
            Throw

        Catch ex As Exception
            ' Other errors are wrapped, with the original as the inner exception.
            Throw New ApplicationException("clsDbSupplier.GetDataSet: Error retrieving data from table ""Supplier"": " & ex.Message, ex)
        End Try

    End Function

#End Region

#Region "  GET BY INTID  "

    ''' <summary>
    ''' Does the same ID lookup as GetDataTable(intID), but fills the "Supplier" table of a new
    ''' clsDsSupplier. An Int32 argument selects this overload rather than the ParamArray one, which
    ''' takes SqlParameter values.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal intID As Int32) As clsDsSupplier

        ' Nothing is built at run time here; the constant SQL and the bound @ID are the only
        ' inputs.
        Try

            'SQL string
            Const cstrSQL As String = "SELECT [Country], [HQID], [LastUpdated], [State], [ID], [SupplierName], [ContactName], [Address1], [Address2], [City], [Zip], [EmailAddress], [WebPageAddress], [Code], [DBTimeStamp], [AccountNumber], [TaxNumber], [CurrencyID], [PhoneNumber], [FaxNumber], [CustomText1], [CustomText2], [CustomText3], [CustomText4], [CustomText5], [CustomNumber1], [CustomNumber2], [CustomNumber3], [CustomNumber4], [CustomNumber5], [CustomDate1], [CustomDate2], [CustomDate3], [CustomDate4], [CustomDate5], [Notes], [Terms], [ValnevikRecordID] FROM [Supplier] WHERE [ID] = @ID"

            'Init connection
            Using cnConnect As New SqlConnection(Settings.RmsConnectionString)

                'Open connection
                cnConnect.Open()

                'Init command
                Using cmdCommand As New SqlCommand(cstrSQL, cnConnect)

                    'Set timeout
                    cmdCommand.CommandTimeout = 15

                    'Add param
                    cmdCommand.Parameters.AddWithValue("@ID", intID)

                    'Init adapter
                    Using adAdapter As New SqlDataAdapter(cmdCommand)

                        'Init dataset
                        GetDataSet = New clsDsSupplier

                        'Fill dataset
                        adAdapter.Fill(GetDataSet, "Supplier")

                    End Using 'adAdapter

                End Using 'cmdCommand

                'Close connection
                cnConnect.Close()

            End Using 'cnConnect

        Catch ex As System.Threading.ThreadAbortException

            ' A thread abort passes through as-is.
            Throw

        Catch ex As Exception
            ' Any other failure is returned as an ApplicationException that wraps the original.
            Throw New ApplicationException("clsDbSupplier.GetDataSet: Error retrieving data from table ""Supplier"": " & ex.Message, ex)
        End Try

    End Function

#End Region

#End Region


End Class
