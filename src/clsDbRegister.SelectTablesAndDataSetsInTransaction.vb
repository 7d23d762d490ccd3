' Reads rows of the Register table through a caller-supplied connection and optional transaction,
' and returns them either as a clsDtRegister table or inside a clsDsRegister data set. Every
' method issues the same fixed SELECT column list. The methods differ in how they filter (not at
' all, by ID, by equality, or by LIKE for string values) and in whether they append a
' caller-supplied ORDER BY. Filters built from SqlParameter arrays take each parameter's name as
' the column it compares, so a parameter named @StoreID filters [StoreID]. Sort text must match an
' identifier-only pattern before it is appended, and any failure other than a thread abort is
' rethrown as an ApplicationException that keeps the original as its inner exception.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbRegister

    ''' <summary>
    ''' Returns the Register rows that match every supplied parameter, ordered by strOrderBy, as a
    ''' clsDtRegister. String-valued parameters compare with LIKE, so the caller puts any wildcards
    ''' in the value; all other values compare with =. With no parameters the query has no WHERE
    ''' clause and returns the whole table sorted. stTransaction must be the transaction open on
    ''' scConnection, or Nothing when there is none, or SqlClient refuses to run the command.
    ''' </summary>
    Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams As SqlParameter()) As clsDtRegister
        Try
            ' -------------------------------------------------------------------
            ' Initiate query using supplied parameters
            ' -------------------------------------------------------------------
            Dim lstColParamPairs As New List(Of String)
            ' Each parameter becomes one condition: the column name is the parameter name without
            ' its '@', and the parameter itself carries the value, so no value text is ever
            ' concatenated into the SQL.
            For Each spCurr As SqlParameter In aspParams
                ' The parameter name is the only caller text that reaches the SQL verbatim, so it
                ' is checked first for the '@' prefix and then against ^@\w+$, which allows only
                ' letters, digits and underscores after it; '@Store ID' or '@ID]' fails the second
                ' check.
                If Not spCurr.ParameterName.StartsWith("@") Then
                    ' Both throws below are raised inside the Try, so the outer Catch wraps them
                    ' again and the caller sees this message after the 'Error retrieving data'
                    ' prefix.
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spCurr.ParameterName)
                ElseIf Not Regex.IsMatch(spCurr.ParameterName, "^@\w+$") Then
                    Throw New ApplicationException("Invalid parameter name. Parameter: " & spCurr.ParameterName)
                ElseIf TypeOf spCurr.Value Is String Then
                    ' TypeOf is False for a Nothing value, so a parameter whose Value is Nothing
                    ' falls through to the = branch. Example: @Description with value 'Lane%'
                    ' yields [Description] LIKE @Description.
                    lstColParamPairs.Add("[" & spCurr.ParameterName.Trim("@"c) & "] LIKE " & spCurr.ParameterName)
                Else
                    ' Numbers, booleans, DBNull and other non-string values give an exact
                    ' comparison; @StoreID with value 3 yields [StoreID] = @StoreID.
                    lstColParamPairs.Add("[" & spCurr.ParameterName.Trim("@"c) & "] = " & spCurr.ParameterName)
                End If
            Next

            ' -------------------------------------------------------------------
            ' Create SELECT SQL statement
            ' -------------------------------------------------------------------
            Dim strSQL As String = "SELECT [Description], [PoleDisplayEnabled], [Receipt2ID], [ScaleEnabled], [ScaleTimeout], [ScannerEnabled], [ZZBatchNumber], [ID], [Number], [CurrentBatchNumber], [Receipt1ID], [PoleDisplayMessageID], [Printer1Name], [Printer1Options], [Printer2Name], [Printer2Options], [ChannelID], [NetDisplayEnabled], [DBTimeStamp], [DefaultPriceLevel], [PoleDisplayName], [ScaleName], [ScannerName], [Printer1Type], [Printer2Type], [CashDrawer1Name], [CashDrawer1Enabled], [CashDrawer1WaitForClose], [CashDrawer1OpenTimeout], [CashDrawer2Name], [CashDrawer2Enabled], [CashDrawer2WaitForClose], [CashDrawer2OpenTimeout], [StoreID], [MICRName], [MICREnabled], [MICRTimeout], [MSRName], [MSREnabled], [SignatureCaptureName], [SignatureCaptureEnabled], [SignatureCaptureFormName], [TouchScreenEnabled], [KeyboardID], [DefaultServiceID], [PINPadEnabled], [PINPadName], [PINPadSystem], [TransactionHost], [RealTimeSigCap], [Printer1GiftOptions], [Printer2GiftOptions], [POSTaskpad] FROM [Register]"
            ' Conditions are joined with AND, so a row must satisfy all of them; @StoreID and
            ' @Description together give WHERE [StoreID] = @StoreID AND [Description] LIKE
            ' @Description. The Count check keeps an empty parameter list from producing a
            ' dangling WHERE.
            If lstColParamPairs.Count > 0 Then strSQL &= " WHERE " & Join(lstColParamPairs.ToArray, " AND ")
            ' strOrderBy is the one piece of SQL taken from the caller as text. It must be a
            ' comma-separated list of column names, each a plain word or a bracketed name that may
            ' contain spaces, optionally dotted, and optionally followed by ASC or DESC in any
            ' letter case. '[Number] DESC, Description' passes; an empty string, quotes,
            ' semicolons, parentheses or expressions fail. A Nothing value makes Regex.IsMatch
            ' throw ArgumentNullException, which the Catch below wraps.
            If Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$") Then Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
            ' ORDER BY is appended after the WHERE clause because SQL requires it to come last.
            ' The pattern does not check that the named columns exist, so an unknown name surfaces
            ' as a SqlException from Fill.
            strSQL &= " ORDER BY " & strOrderBy

            ' -------------------------------------------------------------------
            ' Execute query
            ' -------------------------------------------------------------------
            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                With scCommand
                    ' Fifteen seconds replaces SqlCommand's default of 30; a query that runs
                    ' longer raises a timeout SqlException, which the Catch wraps.
                    .CommandTimeout = 15
                    ' The same parameter objects that produced the WHERE text are attached, so
                    ' every placeholder has a matching parameter and there are no extras.
                    .Parameters.AddRange(aspParams)
                End With

                ' The command and the adapter are both in Using blocks, so they are disposed even
                ' when Return exits from inside them; only the filled table outlives the call.
                Using sdaDataAdapter As New SqlDataAdapter(scCommand)
                    With sdaDataAdapter
                        ' -------------------------
                        '   Execute query
                        ' -------------------------
                        Dim tblData As New clsDtRegister
                        ' Fill opens the connection if it is closed and closes it again
                        ' afterwards; an open connection is left open, which a caller using a
                        ' transaction must already have. When no rows match, the table is empty
                        ' rather than an error being raised.
                        .Fill(tblData)

                        Return tblData
                    End With
                End Using
            End Using

        Catch Exex As Threading.ThreadAbortException
            ' A thread abort is rethrown unchanged, so it keeps its type instead of being buried
            ' inside an ApplicationException.
            Throw
        Catch ex As Exception
            ' Every other failure, including the validation exceptions thrown above, is wrapped
            ' with its message appended and the original kept as InnerException; callers that need
            ' SqlException details must read that property.
            Throw New ApplicationException("clsDbRegister.GetDataTable: Error retrieving data from table ""Register"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Looks up the Register rows whose [ID] equals intID and returns them as a clsDtRegister; an
    ''' ID with no row gives an empty table, not an error. The connection and transaction rules are
    ''' the same as for the parameter-array methods.
    ''' </summary>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Int32) As clsDtRegister
        Try
            ' -------------------------------------------------------------------
            ' Create SELECT SQL statement
            ' -------------------------------------------------------------------
            Dim strSQL As String = "SELECT [Description], [PoleDisplayEnabled], [Receipt2ID], [ScaleEnabled], [ScaleTimeout], [ScannerEnabled], [ZZBatchNumber], [ID], [Number], [CurrentBatchNumber], [Receipt1ID], [PoleDisplayMessageID], [Printer1Name], [Printer1Options], [Printer2Name], [Printer2Options], [ChannelID], [NetDisplayEnabled], [DBTimeStamp], [DefaultPriceLevel], [PoleDisplayName], [ScaleName], [ScannerName], [Printer1Type], [Printer2Type], [CashDrawer1Name], [CashDrawer1Enabled], [CashDrawer1WaitForClose], [CashDrawer1OpenTimeout], [CashDrawer2Name], [CashDrawer2Enabled], [CashDrawer2WaitForClose], [CashDrawer2OpenTimeout], [StoreID], [MICRName], [MICREnabled], [MICRTimeout], [MSRName], [MSREnabled], [SignatureCaptureName], [SignatureCaptureEnabled], [SignatureCaptureFormName], [TouchScreenEnabled], [KeyboardID], [DefaultServiceID], [PINPadEnabled], [PINPadName], [PINPadSystem], [TransactionHost], [RealTimeSigCap], [Printer1GiftOptions], [Printer2GiftOptions], [POSTaskpad] FROM [Register] WHERE [ID] = @ID"
            ' -------------------------------------------------------------------
            ' Execute query
            ' -------------------------------------------------------------------
            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                With scCommand
                    .CommandTimeout = 15
                    ' AddWithValue infers SqlDbType.Int from the Int32 argument, so the comparison
                    ' uses an integer parameter and intID never enters the SQL text.
                    .Parameters.AddWithValue("@ID", intID)
                End With

                Using sdaDataAdapter As New SqlDataAdapter(scCommand)
                    With sdaDataAdapter
                        ' -------------------------
                        '   Execute query
                        ' -------------------------
                        Dim tblData As New clsDtRegister
                        ' Rows land in a new clsDtRegister, which is returned to the caller while
                        ' the command and adapter are disposed.
                        .Fill(tblData)

                        Return tblData
                    End With
                End Using
            End Using

        Catch Exex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRegister.GetDataTable: Error retrieving data from table ""Register"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Same single-ID lookup as GetDataTable, with the rows sorted by strOrderBy. The sort text is
    ''' checked before the SQL is built, so an invalid expression fails without touching the
    ''' database.
    ''' </summary>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal intID As Int32) As clsDtRegister
        Try
            ' -------------------------------------------------------------------
            ' Create SELECT SQL statement
            ' -------------------------------------------------------------------
            If Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$") Then Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
            ' The sort expression follows WHERE [ID] = @ID; for example, 'Number DESC' gives ...
            ' WHERE [ID] = @ID ORDER BY Number DESC. Like every method here, this repeats the full
            ' column list, so adding or renaming a Register column means editing each copy.
            Dim strSQL As String = "SELECT [Description], [PoleDisplayEnabled], [Receipt2ID], [ScaleEnabled], [ScaleTimeout], [ScannerEnabled], [ZZBatchNumber], [ID], [Number], [CurrentBatchNumber], [Receipt1ID], [PoleDisplayMessageID], [Printer1Name], [Printer1Options], [Printer2Name], [Printer2Options], [ChannelID], [NetDisplayEnabled], [DBTimeStamp], [DefaultPriceLevel], [PoleDisplayName], [ScaleName], [ScannerName], [Printer1Type], [Printer2Type], [CashDrawer1Name], [CashDrawer1Enabled], [CashDrawer1WaitForClose], [CashDrawer1OpenTimeout], [CashDrawer2Name], [CashDrawer2Enabled], [CashDrawer2WaitForClose], [CashDrawer2OpenTimeout], [StoreID], [MICRName], [MICREnabled], [MICRTimeout], [MSRName], [MSREnabled], [SignatureCaptureName], [SignatureCaptureEnabled], [SignatureCaptureFormName], [TouchScreenEnabled], [KeyboardID], [DefaultServiceID], [PINPadEnabled], [PINPadName], [PINPadSystem], [TransactionHost], [RealTimeSigCap], [Printer1GiftOptions], [Printer2GiftOptions], [POSTaskpad] FROM [Register] WHERE [ID] = @ID ORDER BY " & strOrderBy
            ' -------------------------------------------------------------------
            ' Execute query
            ' -------------------------------------------------------------------
            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                With scCommand
                    .CommandTimeout = 15
                    .Parameters.AddWithValue("@ID", intID)
                End With

                Using sdaDataAdapter As New SqlDataAdapter(scCommand)
                    With sdaDataAdapter
                        ' -------------------------
                        '   Execute query
                        ' -------------------------
                        Dim tblData As New clsDtRegister
                        .Fill(tblData)

                        Return tblData
                    End With
                End Using
            End Using

        Catch Exex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRegister.GetDataTable: Error retrieving data from table ""Register"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns the whole Register table inside a new clsDsRegister, unfiltered and in no guaranteed
    ''' order since there is no ORDER BY. A GetDataSet call with no SqlParameter arguments resolves
    ''' to this overload, because Visual Basic prefers a method whose ParamArray is not expanded;
    ''' the ParamArray overload would build the same query anyway.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDsRegister
        Try
            ' -------------------------------------------------------------------
            ' Create SELECT SQL statement
            ' -------------------------------------------------------------------
            Dim strSQL As String = "SELECT [Description], [PoleDisplayEnabled], [Receipt2ID], [ScaleEnabled], [ScaleTimeout], [ScannerEnabled], [ZZBatchNumber], [ID], [Number], [CurrentBatchNumber], [Receipt1ID], [PoleDisplayMessageID], [Printer1Name], [Printer1Options], [Printer2Name], [Printer2Options], [ChannelID], [NetDisplayEnabled], [DBTimeStamp], [DefaultPriceLevel], [PoleDisplayName], [ScaleName], [ScannerName], [Printer1Type], [Printer2Type], [CashDrawer1Name], [CashDrawer1Enabled], [CashDrawer1WaitForClose], [CashDrawer1OpenTimeout], [CashDrawer2Name], [CashDrawer2Enabled], [CashDrawer2WaitForClose], [CashDrawer2OpenTimeout], [StoreID], [MICRName], [MICREnabled], [MICRTimeout], [MSRName], [MSREnabled], [SignatureCaptureName], [SignatureCaptureEnabled], [SignatureCaptureFormName], [TouchScreenEnabled], [KeyboardID], [DefaultServiceID], [PINPadEnabled], [PINPadName], [PINPadSystem], [TransactionHost], [RealTimeSigCap], [Printer1GiftOptions], [Printer2GiftOptions], [POSTaskpad] FROM [Register]"

            ' -------------------------------------------------------------------
            ' Execute query - System.Data.DataSet
            ' -------------------------------------------------------------------
            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                With scCommand
                    ' No parameters are added because this query has no placeholders.
                    .CommandTimeout = 15
                End With

                Using sdaDataAdapter As New SqlDataAdapter(scCommand)
                    With sdaDataAdapter
                        ' -------------------------
                        '   Execute query
                        ' -------------------------
                        Dim dsDataSet As New clsDsRegister
                        ' The source table name 'Register' makes the adapter load the rows into
                        ' the data set's table called Register, creating that table if the data
                        ' set has none; without the name, the rows would go to a table named
                        ' 'Table'.
                        .Fill(dsDataSet, "Register")
                        Return dsDataSet
                    End With
                End Using
            End Using

        Catch Exex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRegister.GetDataSet: Error retrieving data from table ""Register"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns every Register row in a clsDsRegister, ordered by strOrderBy after the same
    ''' sort-pattern check used by the other sorting methods.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As clsDsRegister
        Try
            ' -------------------------------------------------------------------
            ' Create SELECT SQL statement
            ' -------------------------------------------------------------------
            If Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$") Then Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
            ' There is no WHERE clause here, so ORDER BY follows FROM [Register] directly.
            Dim strSQL As String = "SELECT [Description], [PoleDisplayEnabled], [Receipt2ID], [ScaleEnabled], [ScaleTimeout], [ScannerEnabled], [ZZBatchNumber], [ID], [Number], [CurrentBatchNumber], [Receipt1ID], [PoleDisplayMessageID], [Printer1Name], [Printer1Options], [Printer2Name], [Printer2Options], [ChannelID], [NetDisplayEnabled], [DBTimeStamp], [DefaultPriceLevel], [PoleDisplayName], [ScaleName], [ScannerName], [Printer1Type], [Printer2Type], [CashDrawer1Name], [CashDrawer1Enabled], [CashDrawer1WaitForClose], [CashDrawer1OpenTimeout], [CashDrawer2Name], [CashDrawer2Enabled], [CashDrawer2WaitForClose], [CashDrawer2OpenTimeout], [StoreID], [MICRName], [MICREnabled], [MICRTimeout], [MSRName], [MSREnabled], [SignatureCaptureName], [SignatureCaptureEnabled], [SignatureCaptureFormName], [TouchScreenEnabled], [KeyboardID], [DefaultServiceID], [PINPadEnabled], [PINPadName], [PINPadSystem], [TransactionHost], [RealTimeSigCap], [Printer1GiftOptions], [Printer2GiftOptions], [POSTaskpad] FROM [Register] ORDER BY " & strOrderBy

            ' -------------------------------------------------------------------
            ' Execute query - System.Data.DataSet
            ' -------------------------------------------------------------------
            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                With scCommand
                    .CommandTimeout = 15
                End With

                Using sdaDataAdapter As New SqlDataAdapter(scCommand)
                    With sdaDataAdapter
                        ' -------------------------
                        '   Execute query
                        ' -------------------------
                        Dim dsDataSet As New clsDsRegister
                        .Fill(dsDataSet, "Register")
                        Return dsDataSet
                    End With
                End Using
            End Using

        Catch Exex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRegister.GetDataSet: Error retrieving data from table ""Register"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns in a clsDsRegister the Register rows where every parameter's column equals its
    ''' value. Unlike the Like methods, string values are also compared with =, so a '%' in a value
    ''' is matched literally rather than as a wildcard.
    ''' </summary>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams As SqlParameter()) As clsDsRegister
        Try
            ' -------------------------------------------------------------------
            ' Initiate query using supplied parameters
            ' -------------------------------------------------------------------
            Dim lstColParamPairs As New List(Of String)
            For Each spCurr As SqlParameter In aspParams
                If Not spCurr.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spCurr.ParameterName)
                ElseIf Not Regex.IsMatch(spCurr.ParameterName, "^@\w+$") Then
                    Throw New ApplicationException("Invalid parameter name. Parameter: " & spCurr.ParameterName)
                Else
                    ' Every parameter gives an exact = comparison whatever the type of its Value;
                    ' @Number gives [Number] = @Number.
                    lstColParamPairs.Add("[" & spCurr.ParameterName.Trim("@"c) & "] = " & spCurr.ParameterName)
                End If
            Next

            ' -------------------------------------------------------------------
            ' Create SELECT SQL statement
            ' -------------------------------------------------------------------
            Dim strSQL As String = "SELECT [Description], [PoleDisplayEnabled], [Receipt2ID], [ScaleEnabled], [ScaleTimeout], [ScannerEnabled], [ZZBatchNumber], [ID], [Number], [CurrentBatchNumber], [Receipt1ID], [PoleDisplayMessageID], [Printer1Name], [Printer1Options], [Printer2Name], [Printer2Options], [ChannelID], [NetDisplayEnabled], [DBTimeStamp], [DefaultPriceLevel], [PoleDisplayName], [ScaleName], [ScannerName], [Printer1Type], [Printer2Type], [CashDrawer1Name], [CashDrawer1Enabled], [CashDrawer1WaitForClose], [CashDrawer1OpenTimeout], [CashDrawer2Name], [CashDrawer2Enabled], [CashDrawer2WaitForClose], [CashDrawer2OpenTimeout], [StoreID], [MICRName], [MICREnabled], [MICRTimeout], [MSRName], [MSREnabled], [SignatureCaptureName], [SignatureCaptureEnabled], [SignatureCaptureFormName], [TouchScreenEnabled], [KeyboardID], [DefaultServiceID], [PINPadEnabled], [PINPadName], [PINPadSystem], [TransactionHost], [RealTimeSigCap], [Printer1GiftOptions], [Printer2GiftOptions], [POSTaskpad] FROM [Register]"
            ' With an empty parameter list this yields the same unfiltered query as the
            ' two-argument GetDataSet.
            If lstColParamPairs.Count > 0 Then strSQL &= " WHERE " & Join(lstColParamPairs.ToArray, " AND ")

            ' -------------------------------------------------------------------
            ' Execute query - System.Data.DataSet
            ' -------------------------------------------------------------------
            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                With scCommand
                    .CommandTimeout = 15
                    .Parameters.AddRange(aspParams)
                End With

                Using sdaDataAdapter As New SqlDataAdapter(scCommand)
                    With sdaDataAdapter
                        ' -------------------------
                        '   Execute query
                        ' -------------------------
                        Dim dsDataSet As New clsDsRegister
                        .Fill(dsDataSet, "Register")
                        Return dsDataSet
                    End With
                End Using
            End Using

        Catch Exex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRegister.GetDataSet: Error retrieving data from table ""Register"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Exact-match filtering as in the ParamArray GetDataSet, plus a validated ORDER BY. strOrderBy
    ''' comes first because a ParamArray must be the last parameter.
    ''' </summary>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams As SqlParameter()) As clsDsRegister
        Try
            ' -------------------------------------------------------------------
            ' Initiate query using supplied parameters
            ' -------------------------------------------------------------------
            Dim lstColParamPairs As New List(Of String)
            For Each spCurr As SqlParameter In aspParams
                If Not spCurr.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spCurr.ParameterName)
                ElseIf Not Regex.IsMatch(spCurr.ParameterName, "^@\w+$") Then
                    Throw New ApplicationException("Invalid parameter name. Parameter: " & spCurr.ParameterName)
                Else
                    lstColParamPairs.Add("[" & spCurr.ParameterName.Trim("@"c) & "] = " & spCurr.ParameterName)
                End If
            Next

            ' -------------------------------------------------------------------
            ' Create SELECT SQL statement
            ' -------------------------------------------------------------------
            Dim strSQL As String = "SELECT [Description], [PoleDisplayEnabled], [Receipt2ID], [ScaleEnabled], [ScaleTimeout], [ScannerEnabled], [ZZBatchNumber], [ID], [Number], [CurrentBatchNumber], [Receipt1ID], [PoleDisplayMessageID], [Printer1Name], [Printer1Options], [Printer2Name], [Printer2Options], [ChannelID], [NetDisplayEnabled], [DBTimeStamp], [DefaultPriceLevel], [PoleDisplayName], [ScaleName], [ScannerName], [Printer1Type], [Printer2Type], [CashDrawer1Name], [CashDrawer1Enabled], [CashDrawer1WaitForClose], [CashDrawer1OpenTimeout], [CashDrawer2Name], [CashDrawer2Enabled], [CashDrawer2WaitForClose], [CashDrawer2OpenTimeout], [StoreID], [MICRName], [MICREnabled], [MICRTimeout], [MSRName], [MSREnabled], [SignatureCaptureName], [SignatureCaptureEnabled], [SignatureCaptureFormName], [TouchScreenEnabled], [KeyboardID], [DefaultServiceID], [PINPadEnabled], [PINPadName], [PINPadSystem], [TransactionHost], [RealTimeSigCap], [Printer1GiftOptions], [Printer2GiftOptions], [POSTaskpad] FROM [Register]"
            If lstColParamPairs.Count > 0 Then strSQL &= " WHERE " & Join(lstColParamPairs.ToArray, " AND ")
            ' Validation happens after the WHERE text is built but before any command exists, so a
            ' bad sort expression fails without a round trip to the server.
            If Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$") Then Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
            strSQL &= " ORDER BY " & strOrderBy

            ' -------------------------------------------------------------------
            ' Execute query - System.Data.DataSet
            ' -------------------------------------------------------------------
            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                With scCommand
                    .CommandTimeout = 15
                    .Parameters.AddRange(aspParams)
                End With

                Using sdaDataAdapter As New SqlDataAdapter(scCommand)
                    With sdaDataAdapter
                        ' -------------------------
                        '   Execute query
                        ' -------------------------
                        Dim dsDataSet As New clsDsRegister
                        .Fill(dsDataSet, "Register")
                        Return dsDataSet
                    End With
                End Using
            End Using

        Catch Exex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRegister.GetDataSet: Error retrieving data from table ""Register"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Data-set counterpart of GetDataTableLikeSort without the sort: string values match with LIKE
    ''' and all others with =, and the rows are returned in a clsDsRegister in no guaranteed order.
    ''' </summary>
    Friend Shared Function GetDataSetLike(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams As SqlParameter()) As clsDsRegister
        Try
            ' -------------------------------------------------------------------
            ' Initiate query using supplied parameters
            ' -------------------------------------------------------------------
            Dim lstColParamPairs As New List(Of String)
            For Each spCurr As SqlParameter In aspParams
                If Not spCurr.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spCurr.ParameterName)
                ElseIf Not Regex.IsMatch(spCurr.ParameterName, "^@\w+$") Then
                    Throw New ApplicationException("Invalid parameter name. Parameter: " & spCurr.ParameterName)
                ElseIf TypeOf spCurr.Value Is String Then
                    ' Wildcards come from the value: @ScannerName set to 'Lane%' matches every
                    ' name that starts with Lane. Underscores and square brackets in a string
                    ' value also act as LIKE wildcards.
                    lstColParamPairs.Add("[" & spCurr.ParameterName.Trim("@"c) & "] LIKE " & spCurr.ParameterName)
                Else
                    lstColParamPairs.Add("[" & spCurr.ParameterName.Trim("@"c) & "] = " & spCurr.ParameterName)
                End If
            Next

            ' -------------------------------------------------------------------
            ' Create SELECT SQL statement
            ' -------------------------------------------------------------------
            Dim strSQL As String = "SELECT [Description], [PoleDisplayEnabled], [Receipt2ID], [ScaleEnabled], [ScaleTimeout], [ScannerEnabled], [ZZBatchNumber], [ID], [Number], [CurrentBatchNumber], [Receipt1ID], [PoleDisplayMessageID], [Printer1Name], [Printer1Options], [Printer2Name], [Printer2Options], [ChannelID], [NetDisplayEnabled], [DBTimeStamp], [DefaultPriceLevel], [PoleDisplayName], [ScaleName], [ScannerName], [Printer1Type], [Printer2Type], [CashDrawer1Name], [CashDrawer1Enabled], [CashDrawer1WaitForClose], [CashDrawer1OpenTimeout], [CashDrawer2Name], [CashDrawer2Enabled], [CashDrawer2WaitForClose], [CashDrawer2OpenTimeout], [StoreID], [MICRName], [MICREnabled], [MICRTimeout], [MSRName], [MSREnabled], [SignatureCaptureName], [SignatureCaptureEnabled], [SignatureCaptureFormName], [TouchScreenEnabled], [KeyboardID], [DefaultServiceID], [PINPadEnabled], [PINPadName], [PINPadSystem], [TransactionHost], [RealTimeSigCap], [Printer1GiftOptions], [Printer2GiftOptions], [POSTaskpad] FROM [Register]"
            If lstColParamPairs.Count > 0 Then strSQL &= " WHERE " & Join(lstColParamPairs.ToArray, " AND ")

            ' -------------------------------------------------------------------
            ' Execute query - System.Data.DataSet
            ' -------------------------------------------------------------------
            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                With scCommand
                    .CommandTimeout = 15
                    .Parameters.AddRange(aspParams)
                End With

                Using sdaDataAdapter As New SqlDataAdapter(scCommand)
                    With sdaDataAdapter
                        ' -------------------------
                        '   Execute query
                        ' -------------------------
                        Dim dsDataSet As New clsDsRegister
                        .Fill(dsDataSet, "Register")
                        Return dsDataSet
                    End With
                End Using
            End Using

        Catch Exex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            Throw New ApplicationException("clsDbRegister.GetDataSet: Error retrieving data from table ""Register"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Combines LIKE-for-strings filtering with a validated ORDER BY and returns the result in a
    ''' clsDsRegister. It builds the same SQL as GetDataTableLikeSort for the same arguments and
    ''' differs only in the container it fills.
    ''' </summary>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction, ByVal ParamArray aspParams As SqlParameter()) As clsDsRegister
        Try
            ' -------------------------------------------------------------------
            ' Initiate query using supplied parameters
            ' -------------------------------------------------------------------
            Dim lstColParamPairs As New List(Of String)
            For Each spCurr As SqlParameter In aspParams
                If Not spCurr.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spCurr.ParameterName)
                ElseIf Not Regex.IsMatch(spCurr.ParameterName, "^@\w+$") Then
                    Throw New ApplicationException("Invalid parameter name. Parameter: " & spCurr.ParameterName)
                ElseIf TypeOf spCurr.Value Is String Then
                    lstColParamPairs.Add("[" & spCurr.ParameterName.Trim("@"c) & "] LIKE " & spCurr.ParameterName)
                Else
                    lstColParamPairs.Add("[" & spCurr.ParameterName.Trim("@"c) & "] = " & spCurr.ParameterName)
                End If
            Next

            ' -------------------------------------------------------------------
            ' Create SELECT SQL statement
            ' -------------------------------------------------------------------
            Dim strSQL As String = "SELECT [Description], [PoleDisplayEnabled], [Receipt2ID], [ScaleEnabled], [ScaleTimeout], [ScannerEnabled], [ZZBatchNumber], [ID], [Number], [CurrentBatchNumber], [Receipt1ID], [PoleDisplayMessageID], [Printer1Name], [Printer1Options], [Printer2Name], [Printer2Options], [ChannelID], [NetDisplayEnabled], [DBTimeStamp], [DefaultPriceLevel], [PoleDisplayName], [ScaleName], [ScannerName], [Printer1Type], [Printer2Type], [CashDrawer1Name], [CashDrawer1Enabled], [CashDrawer1WaitForClose], [CashDrawer1OpenTimeout], [CashDrawer2Name], [CashDrawer2Enabled], [CashDrawer2WaitForClose], [CashDrawer2OpenTimeout], [StoreID], [MICRName], [MICREnabled], [MICRTimeout], [MSRName], [MSREnabled], [SignatureCaptureName], [SignatureCaptureEnabled], [SignatureCaptureFormName], [TouchScreenEnabled], [KeyboardID], [DefaultServiceID], [PINPadEnabled], [PINPadName], [PINPadSystem], [TransactionHost], [RealTimeSigCap], [Printer1GiftOptions], [Printer2GiftOptions], [POSTaskpad] FROM [Register]"
            If lstColParamPairs.Count > 0 Then strSQL &= " WHERE " & Join(lstColParamPairs.ToArray, " AND ")
            ' This is the same sort-pattern check as in every sorting method here, so a change to
            ' the allowed sort syntax must be made in each copy of the pattern.
            If Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*\s*$") Then Throw New ApplicationException("Invalid sort expression: " & strOrderBy)
            strSQL &= " ORDER BY " & strOrderBy

            ' -------------------------------------------------------------------
            ' Execute query - System.Data.DataSet
            ' -------------------------------------------------------------------
            Using scCommand As New SqlCommand(strSQL, scConnection, stTransaction)
                With scCommand
                    .CommandTimeout = 15
                    .Parameters.AddRange(aspParams)
                End With

                Using sdaDataAdapter As New SqlDataAdapter(scCommand)
                    With sdaDataAdapter
                        ' -------------------------
                        '   Execute query
                        ' -------------------------
                        Dim dsDataSet As New clsDsRegister
                        .Fill(dsDataSet, "Register")
                        Return dsDataSet
                    End With
                End Using
            End Using

        Catch Exex As Threading.ThreadAbortException
            Throw
        Catch ex As Exception
            ' Failures are wrapped as in the other methods, so callers see an ApplicationException
            ' with the database error as its InnerException.
            Throw New ApplicationException("clsDbRegister.GetDataSet: Error retrieving data from table ""Register"": " & ex.Message, ex)
        End Try
    End Function

End Class
