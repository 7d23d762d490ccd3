' Reads rows of the [Register] table into a new clsDsRegister dataset, as the whole table,
' filtered by equality or LIKE, sorted, or for a single ID. Each method builds one SELECT over the
' same column list. It may add a WHERE clause built from the caller's parameter names or from a
' fixed @ID parameter, and an ORDER BY clause that must first pass a regular expression check. It
' then opens its own connection from Settings.RmsConnectionString, fills the dataset's "Register"
' table and disposes the command, adapter and connection. No state is kept between calls, so the
' methods can be called in any order; any failure other than a thread abort reaches the caller as
' an ApplicationException wrapping the original exception.
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions

Partial Friend NotInheritable Class clsDbRegister

#Region " Methods "

    '--------------------------------------------------------------------------------
    ''' <summary>
    ''' Retrieves a list of "Register"
    ''' from the database.
    ''' </summary>
    ''' <returns>DataSet - The dataset filled with "Register" information.</returns>
    '--------------------------------------------------------------------------------
    Friend Shared Function GetDataSet() As clsDsRegister

        ' Everything below runs inside this Try, so any exception other than a thread abort
        ' reaches the caller wrapped in ApplicationException, with the original kept as
        ' InnerException.
        Try

            ' There is no WHERE or ORDER BY here, so the result holds every row of [Register] in
            ' whatever order the server returns them, which SQL does not fix from one call to the
            ' next.
            Dim strSQL As String = "SELECT [Description], [PoleDisplayEnabled], [Receipt2ID], [ScaleEnabled], [ScaleTimeout], " & _
                                   "[ScannerEnabled], [ZZBatchNumber], [ID], [Number], [CurrentBatchNumber], [Receipt1ID], " & _
                                   "[PoleDisplayMessageID], [Printer1Name], [Printer1Options], [Printer2Name], [Printer2Options], " & _
                                   "[ChannelID], [NetDisplayEnabled], [DBTimeStamp], [DefaultPriceLevel], [PoleDisplayName], " & _
                                   "[ScaleName], [ScannerName], [Printer1Type], [Printer2Type], [CashDrawer1Name], " & _
                                   "[CashDrawer1Enabled], [CashDrawer1WaitForClose], [CashDrawer1OpenTimeout], [CashDrawer2Name], " & _
                                   "[CashDrawer2Enabled], [CashDrawer2WaitForClose], [CashDrawer2OpenTimeout], [StoreID], " & _
                                   "[MICRName], [MICREnabled], [MICRTimeout], [MSRName], [MSREnabled], [SignatureCaptureName], " & _
                                   "[SignatureCaptureEnabled], [SignatureCaptureFormName], [TouchScreenEnabled], [KeyboardID], " & _
                                   "[DefaultServiceID], [PINPadEnabled], [PINPadName], [PINPadSystem], [TransactionHost], " & _
                                   "[RealTimeSigCap], [Printer1GiftOptions], [Printer2GiftOptions], [POSTaskpad] FROM [Register]"

            ' A fresh connection is opened on each call. The nested Using blocks dispose the
            ' adapter, the command and the connection even when Open or Fill throws.
            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cm As New SqlCommand(strSQL, cn)
                    ' SqlCommand timeouts are in seconds, so a query running past 15 seconds fails
                    ' with a SqlException, which the general catch below wraps.
                    cm.CommandTimeout = 15
                    Using da As New SqlDataAdapter(cm)
                        ' Assigning to the function name sets the return value. If Fill then
                        ' throws, the function exits through the catch and the caller never
                        ' receives a half-filled dataset.
                        GetDataSet = New clsDsRegister()
                        ' Fill adds the rows to the dataset's table named "Register", creating
                        ' that table if the dataset has none by that name. Because the connection
                        ' is already open, Fill leaves it open for the Close that follows.
                        da.Fill(GetDataSet, "Register")
                    End Using
                End Using
                ' Disposal at End Using would also close the connection, so this is not the only
                ' place it gets closed.
                cn.Close()
            End Using

        Catch ex1 As System.Threading.ThreadAbortException
            ' Rethrowing unchanged keeps a thread abort from being reported as a data error by the
            ' general catch below.
            Throw

        Catch ex2 As Exception
            ' The inner exception's message is copied into the outer one, so, for example, a
            ' SqlException's text shows up directly in logs of the ApplicationException.
            Throw New ApplicationException("clsDbRegister.GetDataSet: Error retrieving data from table ""Register"": " & ex2.Message, ex2)

        End Try

    End Function

    '--------------------------------------------------------------------------------
    ''' <summary>
    ''' Retrieves a sorted list of "Register"
    ''' from the database.
    ''' </summary>
    ''' <returns>DataSet - The dataset filled with "Register" information.</returns>
    '--------------------------------------------------------------------------------
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String) As clsDsRegister

        ' The ORDER BY check sits inside this Try, so a rejected clause reaches the caller as the
        ' InnerException of an ApplicationException, not as a bare ArgumentException.
        Try

            ' The pattern allows only word characters, square brackets, whitespace, commas and
            ' dots. For example "[Number] DESC, [ID]" and "Register.Description ASC" pass, while
            ' quotes, semicolons, parentheses and hyphens fail. An empty string also matches,
            ' because of the *, and then no ORDER BY is added. Nothing makes IsMatch throw, which
            ' ends up as ApplicationException.
            If Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then
                ' This throws before any SQL is built or any connection is opened, so a rejected
                ' clause costs no database round trip. Passing Nothing never gets this far:
                ' Regex.IsMatch throws ArgumentNullException, which the catch wraps. Callers
                ' wanting no sort should pass an empty string.
                Throw New ArgumentException("Invalid ORDER BY clause: " & strOrderBy)
            End If

            ' strOrderBy is appended verbatim once it has passed the check. A whitespace-only
            ' value such as "   " passes the pattern and counts as blank, so nothing is appended.
            ' A bare number such as "2" also passes, because \w covers digits, and SQL Server
            ' reads it as the second selected column, [PoleDisplayEnabled]. Bracketed names may
            ' contain spaces, and ASC/DESC are matched in any case.
            Dim strSQL As String = "SELECT [Description], [PoleDisplayEnabled], [Receipt2ID], [ScaleEnabled], [ScaleTimeout], " & _
                                   "[ScannerEnabled], [ZZBatchNumber], [ID], [Number], [CurrentBatchNumber], [Receipt1ID], " & _
                                   "[PoleDisplayMessageID], [Printer1Name], [Printer1Options], [Printer2Name], [Printer2Options], " & _
                                   "[ChannelID], [NetDisplayEnabled], [DBTimeStamp], [DefaultPriceLevel], [PoleDisplayName], " & _
                                   "[ScaleName], [ScannerName], [Printer1Type], [Printer2Type], [CashDrawer1Name], " & _
                                   "[CashDrawer1Enabled], [CashDrawer1WaitForClose], [CashDrawer1OpenTimeout], [CashDrawer2Name], " & _
                                   "[CashDrawer2Enabled], [CashDrawer2WaitForClose], [CashDrawer2OpenTimeout], [StoreID], " & _
                                   "[MICRName], [MICREnabled], [MICRTimeout], [MSRName], [MSREnabled], [SignatureCaptureName], " & _
                                   "[SignatureCaptureEnabled], [SignatureCaptureFormName], [TouchScreenEnabled], [KeyboardID], " & _
                                   "[DefaultServiceID], [PINPadEnabled], [PINPadName], [PINPadSystem], [TransactionHost], " & _
                                   "[RealTimeSigCap], [Printer1GiftOptions], [Printer2GiftOptions], [POSTaskpad] " & _
                                    "FROM [Register]" & If(String.IsNullOrWhiteSpace(strOrderBy), "", " ORDER BY " & strOrderBy)

            ' The connection, timeout and fill steps are the same as in the unsorted GetDataSet;
            ' only the SQL text differs.
            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cm As New SqlCommand(strSQL, cn)
                    cm.CommandTimeout = 15
                    Using da As New SqlDataAdapter(cm)
                        GetDataSetSort = New clsDsRegister()
                        ' The ORDER BY only decides the order in which rows are added to the
                        ' DataTable. The table itself keeps that insertion order and does not sort
                        ' again.
                        da.Fill(GetDataSetSort, "Register")
                    End Using
                End Using
                cn.Close()
            End Using

        Catch ex1 As System.Threading.ThreadAbortException
            Throw

        Catch ex2 As Exception
            ' This message text is identical to the one GetDataSet uses, so a log line carrying it
            ' can come from any of the overloads that share it; the InnerException tells them
            ' apart.
            Throw New ApplicationException("clsDbRegister.GetDataSet: Error retrieving data from table ""Register"": " & ex2.Message, ex2)

        End Try

    End Function

    '--------------------------------------------------------------------------------
    ''' <summary>
    ''' Retrieves a filtered list of "Register"
    ''' from the database.
    ''' </summary>
    ''' <returns>DataSet - The dataset filled with "Register" information.</returns>
    '--------------------------------------------------------------------------------
    Friend Shared Function GetDataSet(ByVal ParamArray aspParams() As SqlParameter) As clsDsRegister

        Try

            ' Holds one condition per parameter. The conditions are joined with AND, so a row must
            ' satisfy every supplied filter.
            Dim lst As New List(Of String)
            Dim strSQL As String = "SELECT [Description], [PoleDisplayEnabled], [Receipt2ID], [ScaleEnabled], [ScaleTimeout], " & _
                                   "[ScannerEnabled], [ZZBatchNumber], [ID], [Number], [CurrentBatchNumber], [Receipt1ID], " & _
                                   "[PoleDisplayMessageID], [Printer1Name], [Printer1Options], [Printer2Name], [Printer2Options], " & _
                                   "[ChannelID], [NetDisplayEnabled], [DBTimeStamp], [DefaultPriceLevel], [PoleDisplayName], " & _
                                   "[ScaleName], [ScannerName], [Printer1Type], [Printer2Type], [CashDrawer1Name], " & _
                                   "[CashDrawer1Enabled], [CashDrawer1WaitForClose], [CashDrawer1OpenTimeout], [CashDrawer2Name], " & _
                                   "[CashDrawer2Enabled], [CashDrawer2WaitForClose], [CashDrawer2OpenTimeout], [StoreID], " & _
                                   "[MICRName], [MICREnabled], [MICRTimeout], [MSRName], [MSREnabled], [SignatureCaptureName], " & _
                                   "[SignatureCaptureEnabled], [SignatureCaptureFormName], [TouchScreenEnabled], [KeyboardID], " & _
                                   "[DefaultServiceID], [PINPadEnabled], [PINPadName], [PINPadSystem], [TransactionHost], " & _
                                   "[RealTimeSigCap], [Printer1GiftOptions], [Printer2GiftOptions], [POSTaskpad] FROM [Register]"
            ' Each parameter's name doubles as a column name. "@StoreID" becomes "[StoreID] =
            ' @StoreID", and two parameters give "WHERE [StoreID] = @StoreID AND [ChannelID] =
            ' @ChannelID". A call with no arguments passes an empty array, adds no WHERE and
            ' returns the whole table, like the parameterless overload.
            For Each p As SqlParameter In aspParams
                ' Names are checked before any SQL runs. A missing '@' throws
                ' ApplicationException, which the outer catch wraps in a second
                ' ApplicationException. A Nothing element fails here with NullReferenceException,
                ' which is also wrapped.
                If Not (p.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
                End If
                ' Trim strips '@' from both ends, and the result goes between brackets without
                ' further checking, so it must name an existing column of [Register] or the server
                ' rejects the query. Only names enter the SQL text; the values travel as
                ' parameters.
                lst.Add("[" & p.ParameterName.Trim("@"c) & "] = " & p.ParameterName)
            Next
            ' Without this test an empty list would leave a trailing " WHERE " with no condition
            ' after it, which the server would reject.
            If lst.Count > 0 Then
                strSQL = strSQL & " WHERE " & Join(lst.ToArray, " AND ")
            End If

            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cm As New SqlCommand(strSQL, cn)
                    cm.CommandTimeout = 15
                    ' The caller's SqlParameter objects are attached to this command. A
                    ' SqlParameter can belong to only one parameter collection at a time, so pass
                    ' new parameter objects on each call rather than ones already used by another
                    ' command.
                    cm.Parameters.AddRange(aspParams)
                    Using da As New SqlDataAdapter(cm)
                        GetDataSet = New clsDsRegister()
                        ' An empty result is not an error: when no row matches every condition,
                        ' the "Register" table is simply left empty.
                        da.Fill(GetDataSet, "Register")
                    End Using
                End Using
                cn.Close()
            End Using

        Catch ex1 As System.Threading.ThreadAbortException
            Throw

        Catch ex2 As Exception
            Throw New ApplicationException("clsDbRegister.GetDataSet: Error retrieving data from table ""Register"": " & ex2.Message, ex2)

        End Try

    End Function

    '--------------------------------------------------------------------------------
    ''' <summary>
    ''' Retrieves a filtered and sorted list of "Register"
    ''' from the database.
    ''' </summary>
    ''' <returns>DataSet - The dataset filled with "Register" information.</returns>
    '--------------------------------------------------------------------------------
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
                                          ByVal ParamArray aspParams() As SqlParameter) As clsDsRegister

        Try

            ' Collects the equality conditions exactly as GetDataSet(ParamArray) does; the only
            ' addition is the ORDER BY step that follows.
            Dim lst As New List(Of String)
            Dim strSQL As String = "SELECT [Description], [PoleDisplayEnabled], [Receipt2ID], [ScaleEnabled], [ScaleTimeout], " & _
                                   "[ScannerEnabled], [ZZBatchNumber], [ID], [Number], [CurrentBatchNumber], [Receipt1ID], " & _
                                   "[PoleDisplayMessageID], [Printer1Name], [Printer1Options], [Printer2Name], [Printer2Options], " & _
                                   "[ChannelID], [NetDisplayEnabled], [DBTimeStamp], [DefaultPriceLevel], [PoleDisplayName], " & _
                                   "[ScaleName], [ScannerName], [Printer1Type], [Printer2Type], [CashDrawer1Name], " & _
                                   "[CashDrawer1Enabled], [CashDrawer1WaitForClose], [CashDrawer1OpenTimeout], [CashDrawer2Name], " & _
                                   "[CashDrawer2Enabled], [CashDrawer2WaitForClose], [CashDrawer2OpenTimeout], [StoreID], " & _
                                   "[MICRName], [MICREnabled], [MICRTimeout], [MSRName], [MSREnabled], [SignatureCaptureName], " & _
                                   "[SignatureCaptureEnabled], [SignatureCaptureFormName], [TouchScreenEnabled], [KeyboardID], " & _
                                   "[DefaultServiceID], [PINPadEnabled], [PINPadName], [PINPadSystem], [TransactionHost], " & _
                                   "[RealTimeSigCap], [Printer1GiftOptions], [Printer2GiftOptions], [POSTaskpad] FROM [Register]"
            ' Each parameter becomes "[column] = @column", with the column name taken from the
            ' parameter name without its '@'.
            For Each p As SqlParameter In aspParams
                If Not (p.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
                End If
                lst.Add("[" & p.ParameterName.Trim("@"c) & "] = " & p.ParameterName)
            Next
            If lst.Count > 0 Then
                strSQL = strSQL & " WHERE " & Join(lst.ToArray, " AND ")
            End If
            ' Here the ORDER BY check runs after the parameter loop. When both a parameter name
            ' and the clause are bad, the missing-'@' error is the one reported. The pattern and
            ' the empty-string rule are the same as in GetDataSetSort.
            If Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then
                Throw New ArgumentException("Invalid ORDER BY clause: " & strOrderBy)
            End If
            ' ORDER BY is appended after WHERE, which is the order SQL requires. For example:
            ' "...FROM [Register] WHERE [StoreID] = @StoreID ORDER BY [Number] DESC".
            If Not String.IsNullOrWhiteSpace(strOrderBy) Then strSQL = strSQL & " ORDER BY " & strOrderBy

            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cm As New SqlCommand(strSQL, cn)
                    cm.CommandTimeout = 15
                    ' The command text and the collection name the same parameters, because every
                    ' WHERE condition was built from these objects' own names.
                    cm.Parameters.AddRange(aspParams)
                    Using da As New SqlDataAdapter(cm)
                        GetDataSetSort = New clsDsRegister()
                        da.Fill(GetDataSetSort, "Register")
                    End Using
                End Using
                cn.Close()
            End Using

        Catch ex1 As System.Threading.ThreadAbortException
            Throw

        Catch ex2 As Exception
            Throw New ApplicationException("clsDbRegister.GetDataSet: Error retrieving data from table ""Register"": " & ex2.Message, ex2)

        End Try

    End Function

    '--------------------------------------------------------------------------------
    ''' <summary>
    ''' Retrieves a filtered list of "Register"
    ''' from the database.
    ''' </summary>
    ''' <returns>DataSet - The dataset filled with "Register" information.</returns>
    '--------------------------------------------------------------------------------
    Friend Shared Function GetDataSetLike(ByVal ParamArray aspParams() As SqlParameter) As clsDsRegister

        Try

            ' The conditions built here pick LIKE or = for each parameter and are joined with AND.
            Dim lst As New List(Of String)
            Dim strSQL As String = "SELECT [Description], [PoleDisplayEnabled], [Receipt2ID], [ScaleEnabled], [ScaleTimeout], " & _
                                   "[ScannerEnabled], [ZZBatchNumber], [ID], [Number], [CurrentBatchNumber], [Receipt1ID], " & _
                                   "[PoleDisplayMessageID], [Printer1Name], [Printer1Options], [Printer2Name], [Printer2Options], " & _
                                   "[ChannelID], [NetDisplayEnabled], [DBTimeStamp], [DefaultPriceLevel], [PoleDisplayName], " & _
                                   "[ScaleName], [ScannerName], [Printer1Type], [Printer2Type], [CashDrawer1Name], " & _
                                   "[CashDrawer1Enabled], [CashDrawer1WaitForClose], [CashDrawer1OpenTimeout], [CashDrawer2Name], " & _
                                   "[CashDrawer2Enabled], [CashDrawer2WaitForClose], [CashDrawer2OpenTimeout], [StoreID], " & _
                                   "[MICRName], [MICREnabled], [MICRTimeout], [MSRName], [MSREnabled], [SignatureCaptureName], " & _
                                   "[SignatureCaptureEnabled], [SignatureCaptureFormName], [TouchScreenEnabled], [KeyboardID], " & _
                                   "[DefaultServiceID], [PINPadEnabled], [PINPadName], [PINPadSystem], [TransactionHost], " & _
                                   "[RealTimeSigCap], [Printer1GiftOptions], [Printer2GiftOptions], [POSTaskpad] FROM [Register]"
            ' The name check and the column derivation are the same as in the equality filter;
            ' only the operator depends on each value's runtime type.
            For Each p As SqlParameter In aspParams
                If Not (p.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
                End If
                ' Only values that are String objects get LIKE, and no wildcards are added here.
                ' "@Description" with "Front%" matches descriptions starting with Front, while
                ' "Front" alone behaves much like an exact match under the column's collation. A
                ' value of Nothing or DBNull.Value is not a String and falls to "=".
                If TypeOf p.Value Is String Then
                    lst.Add("[" & p.ParameterName.Trim("@"c) & "] LIKE " & p.ParameterName)
                Else
                    ' Non-string values, such as an Integer 5 for "@StoreID", compare with "=".
                    ' With ANSI_NULLS on, a NULL value here matches no rows.
                    lst.Add("[" & p.ParameterName.Trim("@"c) & "] = " & p.ParameterName)
                End If
            Next
            ' Mixed filters combine into, for example, "WHERE [Description] LIKE @Description AND
            ' [StoreID] = @StoreID".
            If lst.Count > 0 Then
                strSQL = strSQL & " WHERE " & Join(lst.ToArray, " AND ")
            End If

            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cm As New SqlCommand(strSQL, cn)
                    cm.CommandTimeout = 15
                    ' The parameters keep their own types and values, so a string pattern is sent
                    ' as data and its % and _ act only as LIKE wildcards.
                    cm.Parameters.AddRange(aspParams)
                    Using da As New SqlDataAdapter(cm)
                        GetDataSetLike = New clsDsRegister()
                        da.Fill(GetDataSetLike, "Register")
                    End Using
                End Using
                cn.Close()
            End Using

        Catch ex1 As System.Threading.ThreadAbortException
            Throw

        Catch ex2 As Exception
            Throw New ApplicationException("clsDbRegister.GetDataSet: Error retrieving data from table ""Register"": " & ex2.Message, ex2)

        End Try

    End Function

    '--------------------------------------------------------------------------------
    ''' <summary>
    ''' Retrieves a filtered and sorted list of "Register"
    ''' from the database.
    ''' </summary>
    ''' <returns>DataSet - The dataset filled with "Register" information.</returns>
    '--------------------------------------------------------------------------------
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, _
                                              ByVal ParamArray aspParams() As SqlParameter) As clsDsRegister

        Try

            Dim lst As New List(Of String)
            Dim strSQL As String = "SELECT [Description], [PoleDisplayEnabled], [Receipt2ID], [ScaleEnabled], [ScaleTimeout], " & _
                                   "[ScannerEnabled], [ZZBatchNumber], [ID], [Number], [CurrentBatchNumber], [Receipt1ID], " & _
                                   "[PoleDisplayMessageID], [Printer1Name], [Printer1Options], [Printer2Name], [Printer2Options], " & _
                                   "[ChannelID], [NetDisplayEnabled], [DBTimeStamp], [DefaultPriceLevel], [PoleDisplayName], " & _
                                   "[ScaleName], [ScannerName], [Printer1Type], [Printer2Type], [CashDrawer1Name], " & _
                                   "[CashDrawer1Enabled], [CashDrawer1WaitForClose], [CashDrawer1OpenTimeout], [CashDrawer2Name], " & _
                                   "[CashDrawer2Enabled], [CashDrawer2WaitForClose], [CashDrawer2OpenTimeout], [StoreID], " & _
                                   "[MICRName], [MICREnabled], [MICRTimeout], [MSRName], [MSREnabled], [SignatureCaptureName], " & _
                                   "[SignatureCaptureEnabled], [SignatureCaptureFormName], [TouchScreenEnabled], [KeyboardID], " & _
                                   "[DefaultServiceID], [PINPadEnabled], [PINPadName], [PINPadSystem], [TransactionHost], " & _
                                   "[RealTimeSigCap], [Printer1GiftOptions], [Printer2GiftOptions], [POSTaskpad] FROM [Register]"
            ' Builds the same LIKE or = conditions as GetDataSetLike, choosing LIKE only for
            ' String values.
            For Each p As SqlParameter In aspParams
                If Not (p.ParameterName.StartsWith("@")) Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & p.ParameterName)
                End If
                If TypeOf p.Value Is String Then
                    lst.Add("[" & p.ParameterName.Trim("@"c) & "] LIKE " & p.ParameterName)
                Else
                    lst.Add("[" & p.ParameterName.Trim("@"c) & "] = " & p.ParameterName)
                End If
            Next
            If lst.Count > 0 Then
                strSQL = strSQL & " WHERE " & Join(lst.ToArray, " AND ")
            End If
            ' As in the other filtered sort, this check follows the parameter loop, so
            ' parameter-name errors are reported first. Nothing as strOrderBy makes IsMatch throw,
            ' and the catch wraps that too.
            If Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then
                Throw New ArgumentException("Invalid ORDER BY clause: " & strOrderBy)
            End If
            ' A filtered and sorted query ends like "WHERE [Description] LIKE @Description ORDER
            ' BY [Description] ASC".
            If Not String.IsNullOrWhiteSpace(strOrderBy) Then strSQL = strSQL & " ORDER BY " & strOrderBy

            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cm As New SqlCommand(strSQL, cn)
                    cm.CommandTimeout = 15
                    ' The parameters are added only after the text is final, matching the names
                    ' used in the LIKE and = conditions.
                    cm.Parameters.AddRange(aspParams)
                    Using da As New SqlDataAdapter(cm)
                        GetDataSetLikeSort = New clsDsRegister()
                        da.Fill(GetDataSetLikeSort, "Register")
                    End Using
                End Using
                cn.Close()
            End Using

        Catch ex1 As System.Threading.ThreadAbortException
            Throw

        Catch ex2 As Exception
            Throw New ApplicationException("clsDbRegister.GetDataSet: Error retrieving data from table ""Register"": " & ex2.Message, ex2)

        End Try

    End Function

    '--------------------------------------------------------------------------------
    ''' <summary>
    ''' Retrieves an "Register"
    ''' from the database.
    ''' </summary>
    ''' <returns>DataSet - The dataset filled with "Register" information.</returns>
    '--------------------------------------------------------------------------------
    Friend Shared Function GetDataSet(ByVal intID As Integer) As clsDsRegister

        Try

            ' Filters on [ID] through the fixed @ID parameter. An ID with no matching row gives an
            ' empty "Register" table, not an error, and if several rows share the ID, all of them
            ' are returned.
            Dim strSql As String = "SELECT [Description], [PoleDisplayEnabled], [Receipt2ID], [ScaleEnabled], [ScaleTimeout], " & _
                                   "[ScannerEnabled], [ZZBatchNumber], [ID], [Number], [CurrentBatchNumber], [Receipt1ID], " & _
                                   "[PoleDisplayMessageID], [Printer1Name], [Printer1Options], [Printer2Name], [Printer2Options], " & _
                                   "[ChannelID], [NetDisplayEnabled], [DBTimeStamp], [DefaultPriceLevel], [PoleDisplayName], " & _
                                   "[ScaleName], [ScannerName], [Printer1Type], [Printer2Type], [CashDrawer1Name], " & _
                                   "[CashDrawer1Enabled], [CashDrawer1WaitForClose], [CashDrawer1OpenTimeout], [CashDrawer2Name], " & _
                                   "[CashDrawer2Enabled], [CashDrawer2WaitForClose], [CashDrawer2OpenTimeout], [StoreID], " & _
                                   "[MICRName], [MICREnabled], [MICRTimeout], [MSRName], [MSREnabled], [SignatureCaptureName], " & _
                                   "[SignatureCaptureEnabled], [SignatureCaptureFormName], [TouchScreenEnabled], [KeyboardID], " & _
                                   "[DefaultServiceID], [PINPadEnabled], [PINPadName], [PINPadSystem], [TransactionHost], " & _
                                   "[RealTimeSigCap], [Printer1GiftOptions], [Printer2GiftOptions], [POSTaskpad] " & _
                                    "FROM [Register] WHERE [ID] = @ID"

            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cm As New SqlCommand(strSql, cn)
                    cm.CommandTimeout = 15
                    ' AddWithValue infers SqlDbType.Int from the Integer argument, so [ID] is
                    ' compared with an integer and no text conversion happens.
                    cm.Parameters.AddWithValue("@ID", intID)
                    Using da As New SqlDataAdapter(cm)
                        GetDataSet = New clsDsRegister()
                        da.Fill(GetDataSet, "Register")
                    End Using
                End Using
                cn.Close()
            End Using

        Catch ex1 As System.Threading.ThreadAbortException
            Throw

        Catch ex2 As Exception
            Throw New ApplicationException("clsDbRegister.GetDataSet: Error retrieving data from table ""Register"": " & ex2.Message, ex2)

        End Try

    End Function

    '--------------------------------------------------------------------------------
    ''' <summary>
    ''' Retrieves a sorted "Register"
    ''' from the database.
    ''' </summary>
    ''' <returns>DataSet - The dataset filled with "Register" information.</returns>
    '--------------------------------------------------------------------------------
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
                                          ByVal intID As Integer) As clsDsRegister

        ' The ORDER BY check below runs first, so a rejected clause or Nothing fails before the ID
        ' is ever used.
        Try

            ' Same rule as GetDataSetSort: only word characters, brackets, whitespace, commas and
            ' dots pass, and an empty string adds no ORDER BY.
            If Not Regex.IsMatch(strOrderBy, "(?i)^\s*(?:(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?(?:\s*,\s*(?:\[[\w ]+\]|\w+)(?:\.(?:\[[\w ]+\]|\w+))*(?:\s+(?:ASC|DESC))?)*)?\s*$") Then
                ' Thrown before the SQL is built and before the connection opens, as in the
                ' one-argument GetDataSetSort, and then wrapped by the catch below.
                Throw New ArgumentException("Invalid ORDER BY clause: " & strOrderBy)
            End If

            ' With a single ID filter, the ORDER BY only changes the result when more than one row
            ' carries that ID; otherwise the one row comes back the same either way.
            Dim strSql As String = "SELECT [Description], [PoleDisplayEnabled], [Receipt2ID], [ScaleEnabled], [ScaleTimeout], " & _
                                   "[ScannerEnabled], [ZZBatchNumber], [ID], [Number], [CurrentBatchNumber], [Receipt1ID], " & _
                                   "[PoleDisplayMessageID], [Printer1Name], [Printer1Options], [Printer2Name], [Printer2Options], " & _
                                   "[ChannelID], [NetDisplayEnabled], [DBTimeStamp], [DefaultPriceLevel], [PoleDisplayName], " & _
                                   "[ScaleName], [ScannerName], [Printer1Type], [Printer2Type], [CashDrawer1Name], " & _
                                   "[CashDrawer1Enabled], [CashDrawer1WaitForClose], [CashDrawer1OpenTimeout], [CashDrawer2Name], " & _
                                   "[CashDrawer2Enabled], [CashDrawer2WaitForClose], [CashDrawer2OpenTimeout], [StoreID], " & _
                                   "[MICRName], [MICREnabled], [MICRTimeout], [MSRName], [MSREnabled], [SignatureCaptureName], " & _
                                   "[SignatureCaptureEnabled], [SignatureCaptureFormName], [TouchScreenEnabled], [KeyboardID], " & _
                                   "[DefaultServiceID], [PINPadEnabled], [PINPadName], [PINPadSystem], [TransactionHost], " & _
                                   "[RealTimeSigCap], [Printer1GiftOptions], [Printer2GiftOptions], [POSTaskpad] " & _
                                    "FROM [Register] WHERE [ID] = @ID" & If(String.IsNullOrWhiteSpace(strOrderBy), "", " ORDER BY " & strOrderBy)

            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cm As New SqlCommand(strSql, cn)
                    cm.CommandTimeout = 15
                    ' The ID is always sent as a parameter, whatever the sort clause is.
                    cm.Parameters.AddWithValue("@ID", intID)
                    Using da As New SqlDataAdapter(cm)
                        GetDataSetSort = New clsDsRegister()
                        da.Fill(GetDataSetSort, "Register")
                    End Using
                End Using
                cn.Close()
            End Using

        Catch ex1 As System.Threading.ThreadAbortException
            Throw

        Catch ex2 As Exception
            Throw New ApplicationException("clsDbRegister.GetDataSet: Error retrieving data from table ""Register"": " & ex2.Message, ex2)

        End Try

    End Function

    '--------------------------------------------------------------------------------
    ''' <summary>
    ''' Retrieves an "Register"
    ''' from the database.
    ''' </summary>
    ''' <returns>DataSet - The dataset filled with the "Register" record.</returns>
    '--------------------------------------------------------------------------------
    Friend Shared Function GetRecord(ByVal intID As Integer) As clsDsRegister

        Try

            ' The query, parameter and fill here are the same as in GetDataSet(intID); the two
            ' differ only in the method name in the error message, so a change to one does not
            ' carry over to the other.
            Dim strSql As String = "SELECT [Description], [PoleDisplayEnabled], [Receipt2ID], [ScaleEnabled], [ScaleTimeout], " & _
                                   "[ScannerEnabled], [ZZBatchNumber], [ID], [Number], [CurrentBatchNumber], [Receipt1ID], " & _
                                   "[PoleDisplayMessageID], [Printer1Name], [Printer1Options], [Printer2Name], [Printer2Options], " & _
                                   "[ChannelID], [NetDisplayEnabled], [DBTimeStamp], [DefaultPriceLevel], [PoleDisplayName], " & _
                                   "[ScaleName], [ScannerName], [Printer1Type], [Printer2Type], [CashDrawer1Name], " & _
                                   "[CashDrawer1Enabled], [CashDrawer1WaitForClose], [CashDrawer1OpenTimeout], [CashDrawer2Name], " & _
                                   "[CashDrawer2Enabled], [CashDrawer2WaitForClose], [CashDrawer2OpenTimeout], [StoreID], " & _
                                   "[MICRName], [MICREnabled], [MICRTimeout], [MSRName], [MSREnabled], [SignatureCaptureName], " & _
                                   "[SignatureCaptureEnabled], [SignatureCaptureFormName], [TouchScreenEnabled], [KeyboardID], " & _
                                   "[DefaultServiceID], [PINPadEnabled], [PINPadName], [PINPadSystem], [TransactionHost], " & _
                                   "[RealTimeSigCap], [Printer1GiftOptions], [Printer2GiftOptions], [POSTaskpad] " & _
                                    "FROM [Register] WHERE [ID] = @ID"

            Using cn As New SqlConnection(Settings.RmsConnectionString)
                cn.Open()
                Using cm As New SqlCommand(strSql, cn)
                    cm.CommandTimeout = 15
                    ' Sent as an Int parameter, so any Integer value, including zero or a negative
                    ' number, simply yields zero or more matching rows.
                    cm.Parameters.AddWithValue("@ID", intID)
                    Using da As New SqlDataAdapter(cm)
                        GetRecord = New clsDsRegister()
                        da.Fill(GetRecord, "Register")
                    End Using
                End Using
                cn.Close()
            End Using

        Catch ex1 As System.Threading.ThreadAbortException
            Throw

        Catch ex2 As Exception
            ' This message prefix names GetRecord, unlike the shared prefix of the GetDataSet
            ' overloads, so log lines from this method can be told apart.
            Throw New ApplicationException("clsDbRegister.GetRecord: Error retrieving data from table ""Register"": " & ex2.Message, ex2)

        End Try

    End Function

#End Region 'Methods

End Class
